' Describes one remembered column width, identified by window, control and column index, with the
' width held in Size. Ordering compares the three identifying fields in turn, which lets
' ColumnWidthCollection sort and binary-search its entries. Equality and hashing also include
' Size, so two entries can compare as 0 and still be unequal.
Imports VALRIVIA.Framework

Namespace UI.Forms.Control
    Public Class ColumnWidthEntity
        Inherits AbstractEntity
        Implements IComparable,IComparable(Of ColumnWidthEntity), IEquatable(Of ColumnWidthEntity)

        Private _window As String
        Public Property Window As String
            Get
                Return _window
            End Get
            Set(ByVal value As String)
                _window = value
            End Set
        End Property

        Private _control As String
        Public Property Control As String
            Get
                Return _control
            End Get
            Set(ByVal value As String)
                _control = value
            End Set
        End Property

        Private _index As Integer
        Public Property Index As Integer
            Get
                Return _index
            End Get
            Set(ByVal value As Integer)
                _index = value
            End Set
        End Property

        Private _size As Integer
        Public Property Size As Integer
            Get
                Return _size
            End Get
            Set(ByVal value As Integer)
                _size = value
            End Set
        End Property

        ''' <summary>
        ''' Empty strings rather than Nothing let CompareTo, Equals and GetHashCode call methods on
        ''' Window and Control for a freshly built instance.
        ''' </summary>
        Public Sub New()
            _window = String.Empty
            _control = String.Empty
            _index = - 1
        End Sub

        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo

            ' Any argument that is not an entity, Nothing included, raises ArgumentException
            ' instead of being ordered.
            If Not TypeOf obj Is ColumnWidthEntity Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj,ColumnWidthEntity))
        End Function

        Public Function CompareTo(ByVal other As ColumnWidthEntity) As Integer Implements IComparable(Of ColumnWidthEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' Window decides first, then Control, then Index. For two entries with the same window
            ' and control and indexes 2 and 5, the result is negative, so index 2 sorts first. The
            ' string comparisons are culture-sensitive.
            Dim cmp As Integer = Window.CompareTo(other.Window)
            If 0 = cmp Then
                cmp = Control.CompareTo(other.Control)
            End If
            If 0 = cmp Then
                Dim x As Integer = Index.CompareTo(other.Index)
                cmp = x
            End If
            Return cmp
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is ColumnWidthEntity Then
                Return False
            End If
            Return Me.Equals(CType(obj, ColumnWidthEntity))
        End Function

        Public Overloads Function Equals(ByVal other As ColumnWidthEntity) As Boolean Implements IEquatable(Of ColumnWidthEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Size is compared here although CompareTo ignores it, so an entry found by GetEntity
            ' can be unequal to the probe that located it.
            Return Window.Equals(other.Window) And Control.Equals(other.Control) And Index.Equals(other.Index) And Size.Equals(other.Size)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' An Int32's hash code is its own value, so Index and Size feed in directly. Because
            ' XOR is used, values that trade places between fields give the same hash.
            Return Window.GetHashCode() Xor Control.GetHashCode() Xor Index.GetHashCode() Xor Size.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As ColumnWidthEntity, ByVal y As ColumnWidthEntity) As Boolean
            ' Two Nothing operands are equal. Nothing against an instance is unequal, because
            ' Equals returns False for a Nothing argument.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As ColumnWidthEntity, ByVal y As ColumnWidthEntity) As Boolean
            Return Not (x = y)
        End Operator
    End Class
End Namespace
