'地域を示すValueObject
Public Class Area
    Implements IEquatable(Of Area)

    ''' <summary>
    ''' Immutable value. All four fields are set once, through Create.
    ''' </summary>
    Private _frequency As Double
    Private _customer As String = String.Empty
    Private _vendor As String = String.Empty
    Private _unit As TemperatureUnits

    Public ReadOnly Property Frequency() As Double
        Get
            Return _frequency
        End Get
    End Property

    Public ReadOnly Property Customer() As String
        Get
            Return _customer
        End Get
    End Property

    Public ReadOnly Property Vendor() As String
        Get
            Return _vendor
        End Get
    End Property

    Public ReadOnly Property Unit() As TemperatureUnits
        Get
            Return _unit
        End Get
    End Property

    ''' <summary>
    ''' Private so that instances come only from Create.
    ''' </summary>
    Private Sub New(ByVal frequency As Double, ByVal customer As String, ByVal vendor As String, ByVal unit As TemperatureUnits)
        _frequency = frequency
        _customer = customer
        _vendor = vendor
        _unit = unit
    End Sub

    Public Shared Function Create(ByVal frequency As Double, ByVal customer As String, ByVal vendor As String, ByVal unit As TemperatureUnits) As Area
        Return New Area(frequency, customer, vendor, unit)
    End Function

    Public Shared Function Create(ByVal settings As Midarel.Entity.Settings) As Area
        ' CDbl turns the settings frequency into the Double that Equals and GetHashCode
        ' compare exactly.
        If settings Is Nothing Then Throw New ArgumentNullException("settings")
        Return Create( _
            CDbl(settings.Frequency), _
            settings.Customer, _
            settings.Vendor, _
            settings.OptionSetting.View.TemperatureUnit)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(TryCast(obj, Area))
    End Function

    Public Overloads Function Equals(ByVal other As Area) As Boolean Implements System.IEquatable(Of Area).Equals
        If other Is Nothing Then Return False
        ' All four fields must match. Frequency compares exactly, so 50 and 50.0000001 are
        ' different areas.
        If Not (Me.Frequency.Equals(other.Frequency) _
            AndAlso Me.Customer.Equals(other.Customer) _
            AndAlso Me.Vendor.Equals(other.Vendor) _
            AndAlso Me.Unit.Equals(other.Unit)) Then Return False
        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR of the same four fields keeps equal areas at equal hash codes, as dictionaries
        ' require.
        Return _
            Frequency.GetHashCode Xor _
            Customer.GetHashCode Xor _
            Vendor.GetHashCode Xor _
            Unit.GetHashCode
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Frequency:{0} Customer:{1} Vendor:{2} Unit:{3}", _frequency, _customer, _vendor, _unit)
    End Function
End Class
