' Bundles a Settings object and an EquipmentEntity as two settable properties.
Imports Midarel.Entity

Public Class DomainContext
    Public Property Settings As Settings
    Public Property Equipment As EquipmentEntity
End Class
