' A List of RoleTransition that adds a shortcut Add, which builds a transition from its three
' parts, and a lookup by point.
Imports System.Linq

Namespace UI.Forms.Control
    Public Class RoleTransitionCollection
        Inherits List(Of RoleTransition)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(collection As IEnumerable(Of RoleTransition))
            MyBase.New(collection)
        End Sub

        Public Overloads Sub Add(clickableRange As Rectangle, validPassword As String, roleSetter As Action)
            MyBase.Add(New RoleTransition(clickableRange, validPassword, roleSetter))
        End Sub

        Public Function MatchLocation(location As Point) As RoleTransition
            ' Scans in insertion order and returns the first match, so where ranges overlap the
            ' earliest added wins. Returns Nothing when no range contains the point.
            Return (From context As RoleTransition In Me Where context.IncludeLocation(location)).FirstOrDefault()
        End Function
    End Class
End Namespace
