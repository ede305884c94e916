' Holds default indoor temperature settings: one temperature unit and three Double ranges, for
' cooling dry, cooling wet and heating wet values.
Namespace Entity
Public Class DefaultsIndoorEntity
    Public Sub New()
        ' Each range is created here, so a new instance never returns Nothing from these
        ' properties. The setters replace the whole range object and accept Nothing.
        _CoolingDry = New UpdownRange(Of Double)
        _CoolingWet = New UpdownRange(Of Double)
        _HeatingWet = New UpdownRange(Of Double)
    End Sub
    Private _Unit As TemperatureUnits
    ''' <summary>
    ''' The ranges hold plain numbers, and nothing here converts them when Unit changes.
    ''' </summary>
    Public Property Unit() As TemperatureUnits
        Get
            Return _Unit
        End Get
        Set(value As TemperatureUnits)
            _Unit = value
        End Set
    End Property
    Private _CoolingDry As UpdownRange(Of Double)
    Public Property CoolingDry() As UpdownRange(Of Double)
        Get
            Return _CoolingDry
        End Get
        Set(value As UpdownRange(Of Double))
            _CoolingDry = value
        End Set
    End Property
    Private _CoolingWet As UpdownRange(Of Double)
    Public Property CoolingWet() As UpdownRange(Of Double)
        Get
            Return _CoolingWet
        End Get
        Set(value As UpdownRange(Of Double))
            _CoolingWet = value
        End Set
    End Property
    Private _HeatingWet As UpdownRange(Of Double)
    Public Property HeatingWet() As UpdownRange(Of Double)
        Get
            Return _HeatingWet
        End Get
        Set(value As UpdownRange(Of Double))
            _HeatingWet = value
        End Set
    End Property
End Class
End Namespace
