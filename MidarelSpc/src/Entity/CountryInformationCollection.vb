' Collection of countries, with a lookup by exact name.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity
    <XmlInclude(GetType(CountryInformationEntity))> _
   Public Class CountryInformationCollection
        Inherits GenericCollection(Of CountryInformationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Linear scan returning the first country whose Name equals name, or Nothing; unlike
        ''' BinarySearch it works on an unsorted list.
        ''' </summary>
        Public Function GetEntity(ByVal name As String) As CountryInformationEntity
            For Each item As CountryInformationEntity In Me
                If item.Name = name Then
                    Return item
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
