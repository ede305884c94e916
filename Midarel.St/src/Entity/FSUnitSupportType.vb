' A closed set of support kinds, each defined by a branch count and a long-pipe flag, exposed as
' four shared instances and the AllTargets read-only list. The constructor is private, so only
' these instances are created. Equality compares the two values rather than references.
Namespace Entity
    Public Class FSUnitSupportType
        Implements IEquatable(Of FSUnitSupportType)

        Public Shared ReadOnly SinglePort As New FSUnitSupportType(1, False)
        Public Shared ReadOnly MultiPortFourBranch As New FSUnitSupportType(4, False)
        Public Shared ReadOnly MultiPortSixBranch As New FSUnitSupportType(6, False)
        ''' <summary>
        ''' LongPipe shares branch count 1 with SinglePort; only HasLongPipe tells them apart in
        ''' equality and hashing.
        ''' </summary>
        Public Shared ReadOnly LongPipe As New FSUnitSupportType(1, True)

        Public Shared ReadOnly AllTargets As ObjectModel.ReadOnlyCollection(Of FSUnitSupportType) =
            (New List(Of FSUnitSupportType) From {SinglePort, MultiPortFourBranch, MultiPortSixBranch, LongPipe}).AsReadOnly

        Private Sub New(branch As Integer, hasLongPipe As Boolean)
            _Branch = branch
            _HasLongPipe = hasLongPipe
        End Sub

        ReadOnly Property Branch As Integer
            Get
                Return _Branch
            End Get
        End Property
        Private _Branch As Integer

        ReadOnly Property HasLongPipe As Boolean
            Get
                Return _HasLongPipe
            End Get
        End Property
        Private _HasLongPipe As Boolean

        Public Overrides Function Equals(obj As Object) As Boolean
            If Object.ReferenceEquals(Nothing, obj) Then Return False
            If Object.ReferenceEquals(Me, obj) Then Return True
            ' The types must match exactly, so an object of a derived type never equals this one
            ' even when its values are the same.
            If Not obj.GetType.Equals(Me.GetType) Then Return False
            Return Equals(DirectCast(obj, FSUnitSupportType))
        End Function

        Public Overloads Function Equals(other As FSUnitSupportType) As Boolean Implements IEquatable(Of FSUnitSupportType).Equals
            If Object.ReferenceEquals(Nothing, other) Then Return False
            If Object.ReferenceEquals(Me, other) Then Return True

            Return Me.Branch.Equals(other.Branch) AndAlso
                    Me.HasLongPipe.Equals(other.HasLongPipe)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Equal values give equal hashes. Example: SinglePort gives 397 Xor 0 = 397, LongPipe
            ' gives 397 Xor 1 = 396, and MultiPortFourBranch gives 1588.
            Return (Me.Branch * 397) Xor Me.HasLongPipe.GetHashCode
        End Function

        Public Shared Operator =(x As FSUnitSupportType, y As FSUnitSupportType) As Boolean
            ' Two Nothing operands compare equal. Nothing against an instance compares unequal in
            ' either order, since x.Equals handles a Nothing y.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(x As FSUnitSupportType, y As FSUnitSupportType) As Boolean
            Return Not (x = y)
        End Operator

    End Class
End Namespace
