' Root type for reading or writing a country list as XML whose root element is ArrayOfCountry with
' Country elements directly beneath it.
Imports System.Xml.Serialization

Namespace Entity
    <XmlRoot("ArrayOfCountry")> _
    Public Class CountryCompatibleEntity
        Private _countries As CountryInformationCollection

        ''' <summary>
        ''' XmlElement rather than XmlArray puts each Country straight under the root, with no
        ''' wrapper element.
        ''' </summary>
        <XmlElement("Country", GetType(CountryInformationEntity))> Public Property Countries() As CountryInformationCollection
            Get
                Return _countries
            End Get
            Set(ByVal value As CountryInformationCollection)
                _countries = value
            End Set
        End Property

        Public Sub New()
            Me.New(New CountryInformationCollection)
        End Sub

        Public Sub New(ByVal countries As CountryInformationCollection)
            _countries = countries
        End Sub
    End Class
End Namespace
