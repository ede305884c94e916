' Region around a four-member BMS resource kind, with None at 0.
#Region " BMSリソースタイプ "
Public Enum BmsResourceType
    None
    Bms
    Network
    Combinable
End Enum
#End Region
