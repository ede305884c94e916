' Shared matching of a temperature source against a condition; the private constructor keeps the
' class from being instantiated.
Namespace Entity
    Public Class TemperatureSourceMatcher

        Private Sub New()
            MyBase.New()
        End Sub

        Public Shared Function IsMatch(ByVal target As ITemperatureSource, ByVal cond As TemperatureSourceCondition) As Boolean
            ' An unset frequency or IsProfessional and an empty customer or vendor on the target
            ' act as wildcards, while Unit must always be equal.
            If target.Frequency.HasValue AndAlso target.Frequency.Value <> cond.Frequency Then Return False
            If Not String.IsNullOrEmpty(target.Customer) AndAlso target.Customer <> cond.Customer Then Return False
            If Not String.IsNullOrEmpty(target.Vendor) AndAlso target.Vendor <> cond.Vendor Then Return False
            If target.IsProfessional.HasValue AndAlso Not target.IsProfessional.Value = cond.IsProfessional Then Return False
            If target.Unit <> cond.Unit Then Return False
            Return True
        End Function


    End Class
End Namespace
