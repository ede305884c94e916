' Links a clickable rectangle and a password to an action that applies a role.
' RoleTransitionCollection finds the transition under a clicked point, and SetRole runs the stored
' action. Equality and hashing use only the rectangle and password, never the action.
Namespace UI.Forms.Control
    Public Class RoleTransition
        Implements IEquatable(Of RoleTransition)

        Private ReadOnly _clickableRange As Rectangle
        Private ReadOnly _validPassword As String
        Private ReadOnly _roleSetter As Action

        Public Sub New(clickableRange As Rectangle, validPassword As String, roleSetter As Action)
            _clickableRange = clickableRange
            _validPassword = validPassword
            _roleSetter = roleSetter
        End Sub

        Public ReadOnly Property ClickableRange As Rectangle
            Get
                Return _clickableRange
            End Get
        End Property

        Public ReadOnly Property ValidPassword As String
            Get
                Return _validPassword
            End Get
        End Property

        Public Function IncludeLocation(location As Point) As Boolean
            ' A 1x1 rectangle at the point includes the left and top edges and excludes the right
            ' and bottom. For range (10,10,20,20), the point (10,10) matches and (30,10) does not.
            Return _clickableRange.IntersectsWith(New Rectangle(location.X, location.Y, 1, 1))
        End Function

        Public Sub SetRole()
            _roleSetter.Invoke()
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            ' TryCast gives Nothing for any other type, and the typed overload turns that into
            ' False.
            Return Equals(TryCast(obj, RoleTransition))
        End Function

        Public Overloads Function Equals(other As RoleTransition) As Boolean Implements IEquatable(Of RoleTransition).Equals
            If other Is Nothing Then
                Return False
            End If
            Return Me.ClickableRange.Equals(other.ClickableRange) AndAlso String.Equals(Me.ValidPassword, other.ValidPassword)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A Nothing password contributes 0, so the hash never calls a method on Nothing.
            Return (31 Xor Me.ClickableRange.GetHashCode() Xor If(Me.ValidPassword Is Nothing, 0, Me.ValidPassword.GetHashCode()))
        End Function
    End Class
End Namespace
