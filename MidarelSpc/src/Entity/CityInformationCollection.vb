' Collection of city entries for a country, with a lookup by exact name.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity
    <XmlInclude(GetType(CityInformationEntity))> _
    Public Class CityInformationCollection
        Inherits GenericCollection(Of CityInformationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Linear scan returning the first city whose Name equals name, or Nothing; it does not
        ''' need the sorted order that binary search does.
        ''' </summary>
        Public Function GetEntity(ByVal name As String) As CityInformationEntity
            For Each item As CityInformationEntity In Me
                If item.Name = name Then
                    Return item
                End If
            Next
            Return Nothing
        End Function
    End Class

End Namespace
