' Collection of weekday operating schedules, with a check for a given weekday and hour and a copy
' that clones each entry.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity

    Public Class OperationCollection
        Inherits GenericCollection(Of OperationEntity)
        Implements System.ICloneable

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' True if any entry for the weekday lists the hour; several entries for the same weekday
        ''' are all checked.
        ''' </summary>
        Public Function Contains(ByVal weekDay As System.DayOfWeek, ByVal hour As Integer) As Boolean
            For Each item As OperationEntity In Me
                If item.Weekday = weekDay AndAlso item.Hours.Contains(hour) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Typed wrapper over CloneableClone, cast back to OperationCollection.
        ''' </summary>
        Public Overloads Function Clone() As OperationCollection
            Return CType(CloneableClone(), OperationCollection)
        End Function

        ''' <summary>
        ''' Builds a new collection holding each entry's Clone, so the entries are new objects and
        ''' not shared with this collection.
        ''' </summary>
        Private Overloads Function IClone() As Object Implements System.ICloneable.Clone
            Dim result As New OperationCollection
            For Each item As OperationEntity In Me
                result.Add(item.Clone)
            Next
            Return result
        End Function
    End Class

End Namespace
