'==========================================================================
''' <summary>
''' オブジェクトのサイズ種別を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum SizeType

    ''' <summary>固定</summary>
    Fixed = 0

    ''' <summary>相対</summary>
    Relative

End Enum
