''' <summary>
''' ドラッグ＆ドロップで渡す機器の種類です。番号は DataType と同じです。
''' </summary>
Public Enum EquipmentTypes
    Indoor = DataType.Indoor
    Branch = DataType.Joint
    FSUnit = DataType.FSUnit
End Enum
