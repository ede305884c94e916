Namespace Excel
''' <summary>
''' Default is -1, so an unset field reads as Top, not Default.
''' </summary>
Public Enum VerticalCellAlignment

    ''' <summary>
    ''' Reset the vertical cell alignment to keep with the default graphic format of the workbook.
    ''' </summary>
    [Default] = -1
    Top = 0
    [Center] = 1
    Bottom = 2
    Justify = 3
    Distributed = 4

End Enum
End Namespace
