' An XML-serialized manual: a name plus the file names it lists, written as File elements.
' Ordering uses Name alone. GetManual relies on this when it binary-searches a document's sorted
' Items with a probe that carries only the name. Equality also requires the same files in the same
' order.
Namespace Entity
    Public Class ManualEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable
        Implements IComparable(Of ManualEntity)
        Implements IEquatable(Of ManualEntity)

#Region " Nameプロパティ(String) "
        Private _name As String = String.Empty
        ''' <summary>
        ''' マニュアル名を示します。
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property
#End Region

#Region " Itemsプロパティ(List(Of String)) "
        ''' <summary>
        ''' The list is created with the entity and has no setter, so XmlSerializer adds the File
        ''' entries to it.
        ''' </summary>
        Private _items As New List(Of String)
        <System.Xml.Serialization.XmlArrayItem("File", GetType(String))> _
        Public ReadOnly Property Items() As List(Of String)
            Get
                Return _items
            End Get
        End Property
#End Region

#Region " IComparable実装 "
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing, or an object of any other type, throws ArgumentException.
            If Not TypeOf obj Is ManualEntity Then
                Throw New ArgumentException("obj")
            End If
            Return CompareTo(DirectCast(obj, ManualEntity))
        End Function

        Public Function CompareTo(ByVal other As ManualEntity) As Integer Implements IComparable(Of ManualEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' String.CompareTo is culture-sensitive. Items.Sort and the later BinarySearch in
            ' GetManual both use it, so the sort and the search agree.
            Return Me.Name.CompareTo(other.Name)
        End Function
#End Region

#Region " IEquatable実装 "
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is ManualEntity Then
                Return False
            End If
            Return Equals(DirectCast(obj, ManualEntity))
        End Function

        Public Overloads Function Equals(ByVal other As ManualEntity) As Boolean Implements IEquatable(Of ManualEntity).Equals
            If other Is Nothing Then Return False
            ' The names are compared ordinally and case-sensitively. The file lists must match
            ' element by element in the same order.
            Return _
                Me.Name.Equals(other.Name) And _
                Me.Items.SequenceEqual(other.Items)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only Name is hashed. Equal entities share a Name, so their hashes agree, and
            ' differing file lists only cause collisions.
            Return _
                Me.Name.GetHashCode
        End Function

        Public Overloads Shared Operator =(ByVal x As ManualEntity, ByVal y As ManualEntity) As Boolean
            ' Nothing equals only Nothing; otherwise the typed Equals decides.
            If x Is Nothing Then Return y Is Nothing
            Return x.Equals(y)
        End Operator

        Public Overloads Shared Operator <>(ByVal x As ManualEntity, ByVal y As ManualEntity) As Boolean
            Return Not (x = y)
        End Operator
#End Region

    End Class
End Namespace
