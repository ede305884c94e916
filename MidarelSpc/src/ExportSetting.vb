''' <summary>
''' Names four export modes: Template, All, Country and City.
''' </summary>
Public Enum ExportSetting
    Template
    All
    Country
    City
End Enum
