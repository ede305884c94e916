''' <summary>
''' Holds frequency, customer, vendor, temperature unit and a professional flag as an immutable
''' value compared by content. Instances come only from the shared Create overloads, which take the
''' values directly or read them from a Settings object. When read from settings, the professional
''' flag comes from the settings' professional mode unless the caller supplies it. Equals and
''' GetHashCode both use all five values, so equal instances hash alike and can serve as dictionary
''' keys.
''' </summary>
Public Class TemperatureSourceCondition
    Implements IEquatable(Of TemperatureSourceCondition)

    Private _frequency As Double
    Public ReadOnly Property Frequency() As Double
        Get
            Return _frequency
        End Get
    End Property

    Private _customer As String = String.Empty
    Public ReadOnly Property Customer() As String
        Get
            Return _customer
        End Get
    End Property

    Private _vendor As String = String.Empty
    Public ReadOnly Property Vendor() As String
        Get
            Return _vendor
        End Get
    End Property

    Private _unit As TemperatureUnits
    Public ReadOnly Property Unit As TemperatureUnits
        Get
            Return _unit
        End Get
    End Property

    Private _isProfessional As Boolean
    Public ReadOnly Property IsProfessional As Boolean
        Get
            Return _isProfessional
        End Get
    End Property

    Private Sub New(frequency As Double, customer As String, vendor As String, unit As TemperatureUnits, isProfessional As Boolean)
        _frequency = frequency
        _customer = customer
        _vendor = vendor
        _unit = unit
        _isProfessional = isProfessional
    End Sub

    Public Shared Function Create(frequency As Double, customer As String, vendor As String, unit As TemperatureUnits, isProfessional As Boolean) As TemperatureSourceCondition
        Return New TemperatureSourceCondition(frequency, customer, vendor, unit, isProfessional)
    End Function

    Public Shared Function Create(settings As Midarel.Entity.Settings) As TemperatureSourceCondition
        ' Checked here too because settings.IsProfessionalMode() runs before the two-argument
        ' overload's own check.
        If settings Is Nothing Then Throw New ArgumentNullException("settings")
        Return Create(settings, settings.IsProfessionalMode())
    End Function

    Public Shared Function Create(settings As Midarel.Entity.Settings, isProfessional As Boolean) As TemperatureSourceCondition
        If settings Is Nothing Then Throw New ArgumentNullException("settings")
        ' The unit comes from the view options inside OptionSetting, not from the top level of the
        ' settings.
        Return Create(settings.Frequency, settings.Customer, settings.Vendor, settings.OptionSetting.View.TemperatureUnit, isProfessional)
    End Function

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        ' TryCast turns an object of any other type into Nothing, which the typed overload answers
        ' with False.
        Return Me.Equals(TryCast(obj, TemperatureSourceCondition))
    End Function

    Public Overloads Function Equals(other As TemperatureSourceCondition) As Boolean Implements System.IEquatable(Of TemperatureSourceCondition).Equals
        If other Is Nothing Then
            Return False
        End If
        ' Strings compare ordinally and case-sensitively, and Double.Equals treats two NaN
        ' frequencies as equal.
        Return _
            (Frequency.Equals(other.Frequency)) AndAlso _
            (Customer.Equals(other.Customer)) AndAlso _
            (Vendor.Equals(other.Vendor)) AndAlso _
            (Unit.Equals(other.Unit)) AndAlso _
            (IsProfessional.Equals(other.IsProfessional))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR keeps equal instances hashing alike. Swapping the Customer and Vendor values gives
        ' the same hash, which only costs collisions.
        Return Frequency.GetHashCode() Xor Customer.GetHashCode() Xor Vendor.GetHashCode() Xor Unit.GetHashCode() Xor IsProfessional.GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Dim s As String = String.Format("Frequency:{0} Customer:{1} Vendor:{2} Unit:{3}", _frequency, _customer, _vendor, _unit)
        ' The suffix appears only when the flag is set, so a non-professional condition prints
        ' just the four labelled fields.
        If _isProfessional Then s &= " Professional"
        Return s
    End Function
End Class
