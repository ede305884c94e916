''' <summary>
''' IO機能
''' </summary>
Public Enum IOFunctions
    None
End Enum
