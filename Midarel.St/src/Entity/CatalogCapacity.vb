' Holds one capacity entry of a catalog row, and a collection of such entries. A condition object
' does the actual matching: an entry's IsMatch hands itself to the condition, and the collection's
' IsMatch succeeds as soon as any entry does. The frequency is kept as a nullable number but
' written to XML as invariant-culture text. Customer and Combination start as the wildcard, so a
' new entry applies to every customer and combination. Cloning copies every field, so a cloned
' collection shares no entries with its source.
Namespace Entity

    Public Class CatalogCapacity
        Implements ICloneable,
        IComparable, IComparable(Of CatalogCapacity),
        IEquatable(Of CatalogCapacity)

        ''' <summary>
        ''' Becomes the string "*" when assigned to Customer and Combination, the same text the
        ''' outdoor condition treats as "any".
        ''' </summary>
        Private Const AllWildCard As Char = "*"c

        Public Overloads Function Clone() As CatalogCapacity
            Return DirectCast(Me.CloneableClone, CatalogCapacity)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Return New CatalogCapacity With {
                .Frequency = Me.Frequency,
                .Customer = Me.Customer,
                .Combination = Me.Combination,
                .Name = Me.Name}
        End Function

        ''' <summary>
        ''' Nothing means the entry holds for any frequency; both catalog conditions skip the
        ''' frequency check in that case.
        ''' </summary>
        Private _Frequency As Double?

        ''' <summary>周波数を取得または設定します。</summary>
        <System.Xml.Serialization.XmlIgnore>
        Public Property Frequency() As Double?
            Get
                Return _Frequency
            End Get
            Set(value As Double?)
                _Frequency = value
            End Set
        End Property

        ''' <summary>
        ''' XML form of Frequency, written with the invariant culture so a value such as 59.5 reads
        ''' back the same under any locale; text that does not parse as a float sets Frequency to
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute("Frequency")>
        Public Property FrequencyText() As String
            Get
                If Not Frequency.HasValue Then Return Nothing
                Return Frequency.Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End Get
            Set(ByVal value As String)
                Dim parsed As Double
                If Double.TryParse(value, System.Globalization.NumberStyles.Float,
                            System.Globalization.CultureInfo.InvariantCulture, parsed) Then
                    Me.Frequency = Double.Parse(value, System.Globalization.NumberStyles.Float,
                            System.Globalization.CultureInfo.InvariantCulture)
                Else
                    Me.Frequency = Nothing
                End If
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute()>
        Public Property Customer() As String
        <System.Xml.Serialization.XmlAttribute()>
        Public Property Combination() As String

        <System.Xml.Serialization.XmlAttribute()>
        Public Property Name() As String

        Public Sub New()
            Me.Customer = AllWildCard
            Me.Combination = AllWildCard
            Me.Name = ""
        End Sub


        ''' <summary>
        ''' The condition, not the entry, decides the match, so indoor and outdoor rules can differ.
        ''' </summary>
        Public Function IsMatch(ByVal condition As AbstractCatalogCondition) As Boolean
            Return condition.IsMatch(Me)
        End Function

#Region "IComparable/IComparable(Of T) のインターフェイス実装"

        ''' <summary>
        ''' An argument that is not a CatalogCapacity becomes Nothing through TryCast and so raises
        ''' ArgumentNullException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return Me.CompareTo(TryCast(obj, CatalogCapacity))
        End Function
        ''' <summary>
        ''' Orders by Name alone with the culture-sensitive String.Compare, under which a Nothing
        ''' name sorts first; entries with equal names but different frequency or customer compare
        ''' as 0 here while Equals still tells them apart.
        ''' </summary>
        Public Function CompareTo(ByVal other As CatalogCapacity) As Integer Implements IComparable(Of CatalogCapacity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            Return String.Compare(Me.Name, other.Name)
        End Function

#End Region

#Region "IEquatable(Of T)/Object のオーバーライド"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, CatalogCapacity))
        End Function
        ''' <summary>
        ''' Equal only when frequency, customer, combination and name all match; two Nothing
        ''' frequencies count as equal.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As CatalogCapacity) As Boolean Implements IEquatable(Of CatalogCapacity).Equals
            If other Is Nothing Then Return False
            Return Me.Frequency.Equals(other.Frequency) And
            String.Equals(Me.Customer, other.Customer) And
            String.Equals(Me.Combination, other.Combination) And
            String.Equals(Me.Name, other.Name)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Me.Frequency.GetHashCode Xor
                Me.Customer.GetHashCode Xor
                Me.Combination.GetHashCode Xor
                Me.Name.GetHashCode
        End Function

#End Region

    End Class

    Public Class CatalogCapacityCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of CatalogCapacity)
        Implements ICloneable

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal collection As IEnumerable(Of CatalogCapacity))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' Exact text match on Customer, so entries holding the "*" wildcard are left out unless
        ''' customer is itself "*"; the result holds the same entry objects, not copies.
        ''' </summary>
        Public Function GetCollection(ByVal customer As String) As CatalogCapacityCollection
            Dim collection = New CatalogCapacityCollection()
            For Each capacity As CatalogCapacity In Me
                If capacity.Customer = customer Then
                    collection.Add(capacity)
                End If
            Next
            Return collection
        End Function

        ''' <summary>
        ''' Looks up by exact Combination text, not as a pattern, and returns the first hit in
        ''' collection order or Nothing.
        ''' </summary>
        Public Function GetEntity(ByVal id As String) As CatalogCapacity
            For Each capacity As CatalogCapacity In Me
                If String.Equals(capacity.Combination, id) Then
                    Return capacity
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' True as soon as one entry matches; an empty collection never matches.
        ''' </summary>
        Public Function IsMatch(ByVal condition As AbstractCatalogCondition) As Boolean
            For Each capacity As CatalogCapacity In Me
                If capacity.IsMatch(condition) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Overloads Function Clone() As CatalogCapacityCollection
            Return DirectCast(Me.CloneableClone(), CatalogCapacityCollection)
        End Function

        ''' <summary>
        ''' Clones each entry so edits to the copy do not reach this collection's entries.
        ''' </summary>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim collection As New CatalogCapacityCollection()
            For Each capacity As CatalogCapacity In Me
                collection.Add(capacity.Clone)
            Next
            Return collection
        End Function

    End Class

End Namespace
