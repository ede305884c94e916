''' <summary>
''' カタログの種類
''' </summary>
''' <remarks></remarks>
Public Enum CatalogType
    ''' <summary>室内機</summary>
    Indoor
    ''' <summary>室外機</summary>
    Outdoor
End Enum
