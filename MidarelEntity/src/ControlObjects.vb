''' <summary>
''' 制御対象
''' </summary>
Public Enum ControlObjects
    Maneuvering
End Enum
