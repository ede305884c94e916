' Pairs a unit with its capacity text before and after a change, exposes the unit's type, number
' and name, and flags whether the capacity differs. Instances sort by data type and then unit
' number. Equality and hashing also cover the name and both capacity strings, and the = and <>
' operators route through that equality.
Imports VALRIVIA.Framework

Namespace Entity

    Public Class ChangeStatusEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of ChangeStatusEntity), IEquatable(Of ChangeStatusEntity)

        ''' <summary>
        ''' Keeps the unit reference; Type, No and Name are read from it on every access, so they
        ''' follow any later change to the unit.
        ''' </summary>
        Public Sub New(ByVal unit As IUnit, _
                          ByVal beforeCapacity As String, _
                          ByVal afterCapacity As String)
            _unit = unit
            _beforeCapacity = beforeCapacity
            _afterCapacity = afterCapacity
        End Sub

        Private _unit As IUnit

        Public ReadOnly Property Type As DataType
            Get
                Return Me._unit.UnitDataType
            End Get
        End Property

        Public ReadOnly Property No As Integer
            Get
                Return Me._unit.No
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Me._unit.Name
            End Get
        End Property

        Private _beforeCapacity As String
        Public ReadOnly Property BeforeCapacity As String
            Get
                Return Me._beforeCapacity
            End Get
        End Property


        Private _afterCapacity As String
        Public ReadOnly Property AfterCapacity As String
            Get
                Return Me._afterCapacity
            End Get
        End Property

        Public ReadOnly Property CapacityChanged As Boolean
            Get
                ' VB string comparison treats Nothing and an empty string as equal; "10" before
                ' and "12" after gives True.
                Return BeforeCapacity <> AfterCapacity
            End Get
        End Property


        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' TypeOf on Nothing yields False, so a null argument also throws ArgumentException
            ' here.
            If Not TypeOf obj Is ChangeStatusEntity Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(DirectCast(obj, ChangeStatusEntity))
        End Function

        Public Function CompareTo(ByVal other As ChangeStatusEntity) As Integer Implements IComparable(Of ChangeStatusEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentException("other")
            End If

            ' Orders by Type and falls back to No only on a tie; Name and the capacities are
            ' ignored, so two entities can compare as 0 yet not be Equal.
            Dim typeRet As Integer = Me.Type.CompareTo(other.Type)
            If typeRet <> 0 Then
                Return typeRet
            End If

            Return Me.No.CompareTo(other.No)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is ChangeStatusEntity Then
                Return False
            End If

            Return Me.Equals(DirectCast(obj, ChangeStatusEntity))
        End Function

        Public Overloads Function Equals(ByVal other As ChangeStatusEntity) As Boolean Implements System.IEquatable(Of ChangeStatusEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' And evaluates every operand, so Name, BeforeCapacity and AfterCapacity on this
            ' instance must not be Nothing or the call throws.
            Return Me.Type.Equals(other.Type) And _
                Me.No.Equals(other.No) And _
                Me.Name.Equals(other.Name) And _
                Me.BeforeCapacity.Equals(other.BeforeCapacity) And _
                Me.AfterCapacity.Equals(other.AfterCapacity)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' And binds tighter than Xor, so the type hash is XORed with the bitwise AND of the
            ' other four; Equal entities match in all five fields and so hash alike.
            Return Me.Type.GetHashCode Xor _
                Me.No.GetHashCode And _
                Me.Name.GetHashCode And _
                Me.BeforeCapacity.GetHashCode And _
                Me.AfterCapacity.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As ChangeStatusEntity, ByVal y As ChangeStatusEntity) As Boolean
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            ' A null y reaches the typed Equals, which returns False.
            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As ChangeStatusEntity, ByVal y As ChangeStatusEntity) As Boolean
            Return Not (x = y)
        End Operator


    End Class

End Namespace
