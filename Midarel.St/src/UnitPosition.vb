'==========================================================================
''' <summary>
''' 表示上の上下段を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum UnitPosition

    ''' <summary>なし</summary>
    None = 0

    ''' <summary>上段</summary>
    Upper

    ''' <summary>中段</summary>
    Center

    ''' <summary>下段</summary>
    Lower

End Enum
