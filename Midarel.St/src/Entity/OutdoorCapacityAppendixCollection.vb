' List of outdoor capacity appendix entries with a lookup by capacity name.
Imports Midarel.Common.Entity

Namespace Entity

    Public Class OutdoorCapacityAppendixCollection
        Inherits List(Of OutdoorCapacityAppendix)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of OutdoorCapacityAppendix))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' Plain text comparison; the first entry in list order wins, and Nothing is returned when
        ''' none matches, so callers must check before use.
        ''' </summary>
        Public Function GetAddition(ByVal capacityName As String) As OutdoorCapacityAppendix
            For Each item As OutdoorCapacityAppendix In Me
                If item.CapacityName = capacityName Then
                    Return item
                End If
            Next

            Return Nothing
        End Function

    End Class

End Namespace
