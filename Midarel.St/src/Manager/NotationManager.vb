' Converts pipe diameter notation between millimeter and inch strings, using a table loaded lazily
' from the XML file named by the "Notation" setting. One instance is shared through a weak
' reference. While some caller still holds it, Instance returns the same object and its loaded
' table. After it is collected, a new instance is made and the table is read again on the next
' lookup. SetNotations puts a table directly into the current instance.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO

Namespace Manager
    Public Class NotationManager
        ''' <summary>
        ''' A weak reference lets the garbage collector reclaim the instance, and its table, once no
        ''' caller holds it.
        ''' </summary>
        Private Shared _weakreference As WeakReference
        Private _collection As Entity.NotationCollection

        Private Sub New()
        End Sub

        Public Shared Function Instance() As NotationManager
            Dim inst As NotationManager = Nothing
            If _weakreference Is Nothing Then
                inst = New NotationManager
                _weakreference = New WeakReference(inst)
            Else
                inst = CType(_weakreference.Target, NotationManager)
                If inst Is Nothing Then
                    inst = New NotationManager
                    _weakreference.Target = inst
                End If
            End If
            Return inst
        End Function

        Private Function GetCollection() As Entity.NotationCollection
            If _collection Is Nothing Then
                Dim path As String = System.IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("Notation"))
                Dim s As New XmlFileSerializer(Of Entity.NotationCollection)
                _collection = s.Deserialize(path)
            End If
            Return _collection
        End Function

        Public Function GetIntiString(millimeter As String) As String
            ' A linear search with exact, case-sensitive string comparison. The first matching row
            ' wins, and an empty string means no row matched.
            For Each notation As Entity.DiameterNotationEntity In GetCollection()
                If String.Equals(millimeter, notation.Millimeter) Then
                    Return notation.Inch
                End If
            Next
            Return String.Empty
        End Function

        Public Function GetMillimeterString(inci As String) As String
            For Each notation As Entity.DiameterNotationEntity In GetCollection()
                If String.Equals(inci, notation.Inch) Then
                    Return notation.Millimeter
                End If
            Next
            Return String.Empty
        End Function

        Public Function GetPipeDisplayString(millimeter As Double, afterUnit As DiameterUnits) As String
            If afterUnit = DiameterUnits.Inch Then
                ' Formatted with invariant culture, so the table's millimeter text must match this
                ' form exactly, for example 12.7 becomes "12.7" and 25 becomes "25".
                Dim s1 As String = millimeter.ToString(System.Globalization.CultureInfo.InvariantCulture)
                Return GetIntiString(s1)
            End If
            ' Any unit other than Inch returns the millimeter number as text in the current
            ' culture.
            Return millimeter.ToString
        End Function

        Public Shared Sub SetNotations(notations As Entity.NotationCollection)
            ' The table is stored on the weak-referenced instance, so it lasts only as long as
            ' that instance stays alive.
            Instance._collection = notations
        End Sub
    End Class

End Namespace
