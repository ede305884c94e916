' Holds a cooling wet range and a heating dry range as Double up-down ranges.
Namespace Entity
    Public Class DefaultsFAIntakeEntity
        Property CoolingWet As UpdownRange(Of Double)
        Property HeatingDry As UpdownRange(Of Double)
    End Class
End Namespace
