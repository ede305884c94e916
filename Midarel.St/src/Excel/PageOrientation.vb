Namespace Excel
''' <summary>
''' Landscape is 0, so an unset PageOrientation field reads as Landscape.
''' </summary>
Public Enum PageOrientation

    ''' <summary>
    ''' Indicates the orientation of a PageSetup object is landscape.
    ''' </summary>
    Landscape = 0
    ''' <summary>
    ''' Indicates the orientation of a PageSetup object is portrait.
    ''' </summary>
    Portrate = 1

End Enum
End Namespace
