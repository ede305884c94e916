' An XML-serialized document keyed by its number, holding manual entries written as Manual
' elements. Ordering uses No alone. ManualManager.GetManual relies on this when it binary-searches
' a DocumentCollection with a probe that has only No set. Equality also compares Items.
Namespace Entity
    Public Class DocumentEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable
        Implements IComparable(Of DocumentEntity)
        Implements IEquatable(Of DocumentEntity)

#Region " Noプロパティ(Integer) "
        Private _no As Integer = 0
        ''' <summary>
        ''' 取得または設定されるNoを示します。
        ''' </summary>
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal Value As Integer)
                _no = Value
            End Set
        End Property
#End Region

#Region " Itemsプロパティ(ManualCollection) "
        ''' <summary>
        ''' The list is created with the entity and has no setter. XmlSerializer therefore adds
        ''' items to this instance, and GetManual sorts it in place.
        ''' </summary>
        Private _items As ManualCollection = New ManualCollection
        ''' <summary>
        ''' 取得されるItemsを示します。
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItem("Manual", GetType(ManualEntity))> _
        Public ReadOnly Property Items() As ManualCollection
            Get
                Return _items
            End Get
        End Property
#End Region

#Region " IComparable実装 "
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing, or an object of any other type, throws ArgumentException instead of being
            ' ordered.
            If Not TypeOf obj Is DocumentEntity Then
                Throw New ArgumentException("obj")
            End If
            Return CompareTo(DirectCast(obj, DocumentEntity))
        End Function

        Public Function CompareTo(ByVal other As DocumentEntity) As Integer Implements IComparable(Of DocumentEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If
            ' An Integer comparison, so two documents with the same No compare as 0 even when
            ' their Items differ.
            Return Me.No.CompareTo(other.No)
        End Function
#End Region

#Region " IEquatable実装 "
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is DocumentEntity Then
                Return False
            End If
            Return Equals(DirectCast(obj, DocumentEntity))
        End Function

        Public Overloads Function Equals(ByVal other As DocumentEntity) As Boolean Implements IEquatable(Of DocumentEntity).Equals
            If other Is Nothing Then Return False
            ' Items are compared with the collection's own Equals. And evaluates both sides even
            ' when the numbers differ.
            Return _
                Me.No.Equals(other.No) And _
                Me.Items.Equals(other.Items)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' The hash combines No with the collection's own hash code.
            Return _
                Me.No.GetHashCode Xor _
                Me.Items.GetHashCode
        End Function

        Public Overloads Shared Operator =(ByVal x As DocumentEntity, ByVal y As DocumentEntity) As Boolean
            ' Nothing equals only Nothing; otherwise the typed Equals decides, returning False for
            ' a Nothing y.
            If x Is Nothing Then Return y Is Nothing
            Return x.Equals(y)
        End Operator

        Public Overloads Shared Operator <>(ByVal x As DocumentEntity, ByVal y As DocumentEntity) As Boolean
            Return Not (x = y)
        End Operator
#End Region

    End Class
End Namespace
