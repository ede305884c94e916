' Holds the constant tables, coefficients, cooling and heating temperatures, standards and
' emissions, as XML-serializable collections. Each property is written as a wrapper element whose
' name is given by XmlArray, holding items named by XmlArrayItem. Cools and Heats share the item
' name Temperature and differ only by their wrapper. The constructor creates every collection
' empty, so the getters return Nothing only after a setter assigns Nothing.
Imports System.Xml.Serialization

Namespace Entity
    Public Class ConstantEntity
        Private _coefficients As CoefficientCollection
        Private _cools As TemperatureCollection
        Private _heats As TemperatureCollection
        Private _emissions As EmissionCollection
        Private _standards As StandardCollection

        <XmlArrayItem("Coefficient", GetType(CoefficientEntity)), _
        XmlArray("Coefficients")> _
        Public Property Coefficients() As CoefficientCollection
            Get
                Return _coefficients
            End Get
            Set(ByVal value As CoefficientCollection)
                _coefficients = value
            End Set
        End Property

        <XmlArrayItem("Temperature", GetType(TemperatureEntity)), _
        XmlArray("Cools")> _
        Public Property Cools() As TemperatureCollection
            Get
                Return _cools
            End Get
            Set(ByVal value As TemperatureCollection)
                _cools = value
            End Set
        End Property

        <XmlArrayItem("Temperature", GetType(TemperatureEntity)), _
        XmlArray("Heats")> _
        Public Property Heats() As TemperatureCollection
            Get
                Return _heats
            End Get
            Set(ByVal value As TemperatureCollection)
                _heats = value
            End Set
        End Property

        <XmlArrayItem("Standard", GetType(StandardEntity)), _
        XmlArray("Standards")> _
        Public Property Standards() As StandardCollection
            Get
                Return _standards
            End Get
            Set(ByVal value As StandardCollection)
                _standards = value
            End Set
        End Property

        <XmlArrayItem("Emission", GetType(EmissionEntity)), _
        XmlArray("Emissions")> _
        Public Property Emissions() As EmissionCollection
            Get
                Return _emissions
            End Get
            Set(ByVal value As EmissionCollection)
                _emissions = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer uses this constructor before filling the properties, so missing elements
        ''' leave empty collections.
        ''' </summary>
        Public Sub New()
            _cools = New TemperatureCollection
            _heats = New TemperatureCollection
            _coefficients = New CoefficientCollection
            _emissions = New EmissionCollection
            _standards = New StandardCollection
        End Sub
    End Class
End Namespace
