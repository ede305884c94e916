' One country and its list of cities, serialized with Name as an attribute and the cities under an
' Area wrapper as Area items. Ordering and equality both go by Name only, so TemperatureTable can
' find a country by BinarySearch with a probe built from just the name. The constructors chain to
' the two-argument form, which stores the given city collection as passed.
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' 国名クラス。
    ''' </summary>
    <XmlInclude(GetType(CityInformationEntity))> _
    Public Class CountryInformationEntity
        Implements IComparable, IComparable(Of CountryInformationEntity), IEquatable(Of CountryInformationEntity)

        Private _name As String
        Private _cities As CityInformationCollection

        ''' <summary>
        ''' 国名。
        ''' </summary>
        <XmlAttribute("Name")> Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' 該当地域のコレクション。
        ''' </summary>
        <XmlArrayItem("Area", GetType(CityInformationEntity)), _
        XmlArray("Area")> Public Property Cities() As CityInformationCollection
            Get
                Return _cities
            End Get
            Set(ByVal value As CityInformationCollection)
                _cities = value
            End Set
        End Property

        ''' <summary>
        ''' Parameterless form for XmlSerializer: an empty name and an empty city collection.
        ''' </summary>
        Public Sub New()
            Me.New(String.Empty)
        End Sub

        Public Sub New(ByVal name As String)
            Me.New(name, New CityInformationCollection)
        End Sub

        ''' <summary>
        ''' The cities argument is stored as given, so Nothing here leaves Cities Nothing.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal cities As CityInformationCollection)
            _name = name
            _cities = cities
        End Sub

#Region "IComparable メンバ"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is CountryInformationEntity = False Then
                Throw New System.ArgumentException("obj")
            End If
            Return CompareTo(CType(obj, CountryInformationEntity))
        End Function

        ''' <summary>
        ''' Compares names with String.CompareTo; Me.Name must not be Nothing, and a non-country
        ''' argument to the Object overload raises ArgumentException.
        ''' </summary>
        Public Function CompareTo(ByVal other As CountryInformationEntity) As Integer Implements System.IComparable(Of CountryInformationEntity).CompareTo
            If other Is Nothing Then
                Throw New System.ArgumentNullException("other")
            End If
            Return Me.Name.CompareTo(other.Name)
        End Function

#End Region

#Region "IEquatable(Of CountryInformationEntity) メンバ"

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is CountryInformationEntity = False Then
                Return False
            End If
            Return Equals(CType(obj, CountryInformationEntity))
        End Function

        Public Overloads Function Equals(ByVal other As CountryInformationEntity) As Boolean Implements System.IEquatable(Of CountryInformationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Name equality is case-sensitive and ordinal, while CompareTo uses culture ordering.
            Return Me.Name.Equals(other.Name)
        End Function

#End Region

    End Class

End Namespace
