'==========================================================================
''' <summary>
''' イメージの拡張方向を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum ImageDirection

    ''' <summary>縦</summary>
    Vertical = 0

    ''' <summary>横</summary>
    Horizontal

End Enum
