''' <summary>
''' 許可
''' </summary>
Public Enum Permissions
    NotAllowed
    Allowed
End Enum
