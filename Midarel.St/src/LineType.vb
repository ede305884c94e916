'==========================================================================
''' <summary>
''' 図面上での接続線の種別を定義します。
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum LineType

    ''' <summary>結線(通信線)</summary>
    Connect = 0

    ''' <summary>アース</summary>
    Earth

    ''' <summary>通常の冷媒管・通信線</summary>
    Normal

End Enum
