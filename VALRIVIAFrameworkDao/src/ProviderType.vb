''' <summary>
''' Selects which ADO.NET provider ProviderFactory.Create returns; values start at 1, so a default
''' of 0 yields Nothing.
''' </summary>
Public Enum ProviderType
    SqlClient = 1
    Odbc = 2
    Oledb = 3
    Oracle = 4
End Enum
