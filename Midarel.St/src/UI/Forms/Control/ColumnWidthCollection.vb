' Holds the saved column widths and finds one by window, control and column index, using a binary
' search keyed on the entity's CompareTo ordering.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections

Namespace UI.Forms.Control
    <XmlInclude(GetType(ColumnWidthEntity))> _
    Public Class ColumnWidthCollection
        Inherits GenericCollection(Of ColumnWidthEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Size is not part of the ordering, so the probe's default Size does not matter. A
        ''' negative search result means there is no such entry and returns Nothing. The search
        ''' relies on the sort that ColumnWidthManager.Read performs after loading.
        ''' </summary>
        Public Function GetEntity(window As String, control As String, index As Integer) As ColumnWidthEntity
            Dim pos As Integer = BinarySearch(New ColumnWidthEntity() With {.Window = window, .Control = control, .Index = index})
            If 0 <= pos Then
                Return Me(pos)
            Else
                Return Nothing
            End If
        End Function
    End Class
End Namespace
