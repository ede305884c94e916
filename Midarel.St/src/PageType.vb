'==========================================================================
''' <summary>
''' ページの種別
''' </summary>
''' <remarks></remarks>
'==========================================================================
Public Enum PageType

    ''' <summary>機器表</summary>
    Report = 0

    ''' <summary>リスト</summary>
    Table

    ''' <summary>冷媒管</summary>
    Piping

    ''' <summary>結線図</summary>
    Wiring

    ''' <summary>展開図</summary>
    Blueprint

    ''' <summary>電源プライス図</summary>
    Price

End Enum
