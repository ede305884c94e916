' Temperature source settings; Frequency and IsProfessional are nullable, so an unset value
' differs from zero or False.
Imports Midarel

Namespace Entity
    Public Interface ITemperatureSource
        Property Frequency As Double?
        Property Customer As String
        Property Vendor As String
        Property Unit As TemperatureUnits
        Property IsProfessional As Boolean?
    End Interface
End Namespace
