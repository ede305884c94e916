Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' One CO2 value per Name and Year; all three are attributes of an Emission element.
    ''' </summary>
    Public Class EmissionEntity
        ''' <summary>
        ''' With no constructor declared, the implicit parameterless one serves XmlSerializer, so
        ''' Year and CO2 start at 0 and Name at Nothing.
        ''' </summary>
        Private _name As String
        Private _year As Integer
        Private _co2 As Double

        <XmlAttribute()> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' Year accepts any Integer as given, and this class does not make each Name and Year pair
        ''' unique.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Year() As Integer
            Get
                Return _year
            End Get
            Set(ByVal value As Integer)
                _year = value
            End Set
        End Property

        ''' <summary>
        ''' A CO2 attribute missing from the XML leaves the value at 0, which reads the same as a
        ''' stored zero.
        ''' </summary>
        <XmlAttribute()> _
        Public Property CO2() As Double
            Get
                Return _co2
            End Get
            Set(ByVal value As Double)
                _co2 = value
            End Set
        End Property
    End Class
End Namespace
