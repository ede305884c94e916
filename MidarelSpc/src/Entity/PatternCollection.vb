' Collection of patterns. ConversionOperation moves schedules from each pattern's Operation into
' its CoolOperation.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity
    <XmlInclude(GetType(PatternEntity))> _
    Public Class PatternCollection

        Inherits GenericCollection(Of PatternEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' For each pattern with Operation entries, copies them into CoolOperation only when
        ''' CoolOperation is Nothing or empty. It creates CoolOperation if needed and then always
        ''' clears Operation, so entries are discarded when CoolOperation already held some.
        ''' </summary>
        Public Sub ConversionOperation()
            If Me Is Nothing Then
                Throw New System.NullReferenceException("Item is null.")
            End If

            For Each pattern As PatternEntity In Me
                If pattern.Operation IsNot Nothing AndAlso pattern.Operation.Count > 0 Then
                    If pattern.CoolOperation Is Nothing OrElse pattern.CoolOperation.Count = 0 Then
                        If pattern.CoolOperation Is Nothing Then pattern.CoolOperation = New OperationCollection
                        pattern.CoolOperation.AddRange(pattern.Operation)
                    End If
                    pattern.Operation.Clear()
                End If
            Next
        End Sub
    End Class

End Namespace
