''' <summary>
''' FSユニットの接続方法を表します。
''' </summary>
Public Enum FSUnitConnectingMethod
    ''' <summary>接続なし</summary>
    None = 0
    ''' <summary>単体接続</summary>
    Direct = 1
    ''' <summary>グループ化</summary>
    Group = 2
    ''' <summary>混在</summary>
    Mixture = 3
End Enum
