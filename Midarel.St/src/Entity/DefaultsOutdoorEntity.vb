' Holds default outdoor temperature settings for a unit type: a temperature unit and Decimal
' cooling and heating ranges, where the indoor defaults use Double.
Namespace Entity
Public Class DefaultsOutdoorEntity
    Public Sub New()
        ' Both ranges exist from construction. The setters swap in a different range object, and
        ' they accept Nothing.
        _Cooling = New UpdownRange(Of Decimal)
        _Heating = New UpdownRange(Of Decimal)
    End Sub
    Public Property Type As UnitTypes
    Private _Unit As TemperatureUnits
    Public Property Unit() As TemperatureUnits
        Get
            Return _Unit
        End Get
        Set(value As TemperatureUnits)
            _Unit = value
        End Set
    End Property
    Private _Cooling As UpdownRange(Of Decimal)
    Public Property Cooling() As UpdownRange(Of Decimal)
        Get
            Return _Cooling
        End Get
        Set(value As UpdownRange(Of Decimal))
            _Cooling = value
        End Set
    End Property
    Private _Heating As UpdownRange(Of Decimal)
    Public Property Heating() As UpdownRange(Of Decimal)
        Get
            Return _Heating
        End Get
        Set(value As UpdownRange(Of Decimal))
            _Heating = value
        End Set
    End Property
End Class
End Namespace
