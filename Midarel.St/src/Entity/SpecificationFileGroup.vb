' Names a group of files stored as key/value entries and looks up a file by group and key.
' SpecificationFileGroupCollection finds the first group with the given name, and that group then
' resolves the key. Each missing step returns String.Empty rather than failing. Groups sort by
' name. Collection equality compares groups pairwise in order.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

Namespace Entity
    Public Class SpecificationFileGroup
        Implements IComparable(Of SpecificationFileGroup)
        Implements IComparable
        Implements IEquatable(Of SpecificationFileGroup)

        ''' <summary>
        ''' Starts as an empty string, and the setter forbids Nothing, so Name always holds a
        ''' string. CompareTo, Equals and GetHashCode rely on this when they call methods on it.
        ''' </summary>
        Private _name As String = String.Empty
        Private _files As New Midarel.Entity.KeyValueCollection

        <Xml.Serialization.XmlAttribute()> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                Else
                    _name = value
                End If
            End Set
        End Property

        <Xml.Serialization.XmlArrayItem("File", GetType(Midarel.Entity.KeyValueEntity))> _
        Public ReadOnly Property Files() As Midarel.Entity.KeyValueCollection
            Get
                Return _files
            End Get
        End Property

        ''' <summary>
        ''' Returns String.Empty when no entry has the key.
        ''' </summary>
        Public Function GetFile(key As String) As String
            Dim e = _files.GetKeyValueEntity(key)
            If e Is Nothing Then Return String.Empty
            Return e.Value
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return CompareTo(TryCast(obj, SpecificationFileGroup))
        End Function
        Public Function CompareTo(ByVal other As SpecificationFileGroup) As Integer Implements System.IComparable(Of SpecificationFileGroup).CompareTo
            ' The untyped overload passes Nothing for an object of another type, so that case
            ' throws here.
            If other Is Nothing Then Throw New ArgumentNullException("other")
            Return Me.Name.CompareTo(other.Name)
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(TryCast(obj, SpecificationFileGroup))
        End Function
        Public Overloads Function Equals(ByVal other As SpecificationFileGroup) As Boolean Implements System.IEquatable(Of SpecificationFileGroup).Equals
            If other Is Nothing Then Return False
            ' Groups are equal when their names match and the comparer finds their file
            ' collections equal.
            Return Me.Name.Equals(other.Name) And KeyValueCollectionEqualityComparer.Instance().Equals(Me.Files, other.Files)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Me.Name.GetHashCode() Xor Me.Files.GetHashCode()
        End Function
    End Class

    Public Class SpecificationFileGroupCollection
        Inherits GenericCollection(Of SpecificationFileGroup)
        Implements IEquatable(Of SpecificationFileGroupCollection)

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub
        Public Sub New(ByVal collection As IEnumerable(Of SpecificationFileGroup))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' Returns the first group whose name equals groupName, or Nothing if none does.
        ''' </summary>
        Public Function GetGroup(groupName As String) As SpecificationFileGroup
            For Each g As SpecificationFileGroup In Me
                If g.Name = groupName Then Return g
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' A missing group and a missing key both yield String.Empty, so the caller cannot tell the
        ''' two cases apart.
        ''' </summary>
        Public Function GetFile(groupName As String, key As String) As String
            Dim g = Me.GetGroup(groupName)
            If g Is Nothing Then Return String.Empty
            Return g.GetFile(key)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, SpecificationFileGroupCollection))
        End Function
        Public Overloads Function Equals(ByVal other As SpecificationFileGroupCollection) As Boolean Implements IEquatable(Of SpecificationFileGroupCollection).Equals
            If other Is Nothing Then Return False
            ' Equality depends on order. The same groups held in a different order are not equal.
            If Me.Count <> other.Count Then Return False
            For i As Integer = 0 To Me.Count - 1 Step +1
                If Not Me(i).Equals(other(i)) Then Return False
            Next
            Return True
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' The hashes of the groups are combined with OR. Equal collections hold equal groups
            ' in the same positions, so they produce the same value.
            Dim r As Integer = 0
            For Each ent As SpecificationFileGroup In Me
                r = r Or ent.GetHashCode()
            Next
            Return r
        End Function
    End Class
End Namespace
