''' <summary>
''' 制御オブジェクトの種別 (0:AI, 1:AO, 2:BI, 3:BO, 4:AV, 5:BV)
''' </summary>
Public Enum ControlObjectTypes
    None = -1
    AI = 0
    AO = 1
    BI = 2
    BO = 3
    AV = 4
    BV = 5
End Enum
