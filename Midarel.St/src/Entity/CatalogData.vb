' Represents one catalog row: a specification value tied to a specification type, a model type,
' optional duct and PMV-kit flags and a list of capacity entries. A collection of rows looks
' values up in two stages. First a condition picks rows whose own fields fit (IsTarget); then a
' row counts only if one of its capacity entries also fits (IsMatch). GetSpecification returns the
' value of the first row that passes both stages. Rows sort by specification type and then model
' type, and cloning copies the capacity entries too.
Namespace Entity
    Public Class CatalogData
        Implements ICloneable, IComparable,
        IComparable(Of CatalogData), IEquatable(Of CatalogData)

        Public Property SpecificationType() As String
        Public Property SpecificationValue() As String
        Public Property ModelType() As String
        ''' <summary>
        ''' Nothing leaves the flag unspecified; the outdoor condition then accepts the row whatever
        ''' flag it asks for.
        ''' </summary>
        Public Property WithDucted() As Boolean?
        Public Property WithPmvKit() As Boolean?

        Public Sub New()
            MyBase.New()
            Me.WithDucted = Nothing
            Me.WithPmvKit = Nothing
        End Sub

        ''' <summary>
        ''' Created with the row and never replaced, since the property is read-only; cloning fills
        ''' it by adding copies.
        ''' </summary>
        Private _capacities As New CatalogCapacityCollection()
        <System.Xml.Serialization.XmlArrayItem("Capacity", GetType(CatalogCapacity))>
        Public ReadOnly Property Capacities() As CatalogCapacityCollection
            Get
                Return Me._capacities
            End Get
        End Property

        ''' <summary>
        ''' Checks the row's own fields against the condition without looking at its capacities.
        ''' </summary>
        Public Function IsTarget(ByVal condition As AbstractCatalogCondition) As Boolean
            Return condition.IsMatch(Me)
        End Function

        Private Function IsWithDuctedMatch(ByVal targetWithDucted As Boolean?) As Boolean
            If targetWithDucted Is Nothing OrElse Me.WithDucted Is Nothing Then Return True
            Return Me.WithDucted.Value = targetWithDucted.Value
        End Function
        Private Function IsWithPmvKitMatch(ByVal targetWithPmvKit As Boolean?) As Boolean
            If targetWithPmvKit Is Nothing OrElse Me.WithPmvKit Is Nothing Then Return True
            Return Me.WithPmvKit.Value = targetWithPmvKit.Value
        End Function

        ''' <summary>
        ''' Delegates to the capacity collection, so a row without capacities never matches.
        ''' </summary>
        Public Function IsMatch(ByVal condition As AbstractCatalogCondition) As Boolean
            Return Me.Capacities.IsMatch(condition)
        End Function

        Public Overloads Function Clone() As CatalogData
            Return DirectCast(Me.CloneableClone(), CatalogData)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim data As New CatalogData() With {
                .SpecificationType = Me.SpecificationType,
                .SpecificationValue = Me.SpecificationValue,
                .ModelType = Me.ModelType,
                .WithDucted = Me.WithDucted,
                .WithPmvKit = Me.WithPmvKit}

            ' Capacities.Clone copies each entry, so the new row owns separate capacity objects.
            data.Capacities.AddRange(Me.Capacities.Clone)

            Return data
        End Function

        ''' <summary>
        ''' 比較対象と比べ、このインスタンスが前にあるか後ろにあるかを比較します。
        ''' </summary>
        Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Any argument that is not a CatalogData, Nothing included, raises ArgumentException
            ' instead of being sorted.
            If Not TypeOf obj Is CatalogData Then Throw New ArgumentException("obj")
            Return CompareTo(DirectCast(obj, CatalogData))
        End Function
        ''' <summary>
        ''' 比較対象と比べ、このインスタンスが前にあるか後ろにあるかを比較します。
        ''' </summary>
        Public Overloads Function CompareTo(ByVal other As CatalogData) As Integer Implements IComparable(Of CatalogData).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")

            ' SpecificationType is the primary key and ties fall to ModelType, both by
            ' culture-sensitive String.CompareTo; this row's two fields must not be Nothing.
            Dim value = Me.SpecificationType.CompareTo(other.SpecificationType)
            If value = 0 Then
                value = Me.ModelType.CompareTo(other.ModelType)
            End If

            Return value
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is CatalogData Then Return False
            Return Me.Equals(DirectCast(obj, CatalogData))
        End Function
        Public Overloads Function Equals(ByVal other As CatalogData) As Boolean Implements IEquatable(Of CatalogData).Equals
            If other Is Nothing Then Return False

            ' Every field takes part, and And evaluates all operands; this row's string fields
            ' must not be Nothing, and equality of the capacity lists is whatever the collection's
            ' Equals defines.
            Return Me.SpecificationType.Equals(other.SpecificationType) And
                Me.SpecificationValue.Equals(other.SpecificationValue) And
                Me.ModelType.Equals(other.ModelType) And
                Me.WithDucted.Equals(other.WithDucted) And
                Me.WithPmvKit.Equals(other.WithPmvKit) And
                Me.Capacities.Equals(other.Capacities)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Me.SpecificationType.GetHashCode Xor
                Me.SpecificationValue.GetHashCode Xor
                Me.ModelType.GetHashCode Xor
                Me.WithDucted.GetHashCode Xor
                Me.WithPmvKit.GetHashCode Xor
                Me.Capacities.GetHashCode
        End Function
        ''' <summary>
        ''' Handles Nothing on either side: two Nothing rows are equal, Nothing against a row is
        ''' not, and otherwise Equals decides; &lt;&gt; reuses this rule.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal x As CatalogData, ByVal y As CatalogData) As Boolean
            If System.Object.ReferenceEquals(x, Nothing) Then
                Return System.Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator
        Public Overloads Shared Operator <>(ByVal x As CatalogData, ByVal y As CatalogData) As Boolean
            Return Not x = y
        End Operator

    End Class

    <System.Xml.Serialization.XmlInclude(GetType(CatalogData))>
    Public Class CatalogDataCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of CatalogData)
        Implements ICloneable


        ''' <summary>
        ''' Rows are tried in collection order and the first whose capacities also fit wins;
        ''' String.Empty means no row passed both checks. Example: of two rows with the right types,
        ''' if only the second has a capacity entry for the requested frequency, the second row's
        ''' value is returned.
        ''' </summary>
        Public Function GetSpecification(ByVal condition As AbstractCatalogCondition) As String
            For Each data As CatalogData In Me.GetEntities(condition)
                If data.IsMatch(condition) Then
                    Return data.SpecificationValue
                End If
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' Returns a new collection holding the same row objects, not clones.
        ''' </summary>
        Public Function GetEntities(ByVal condition As AbstractCatalogCondition) As IEnumerable(Of CatalogData)
            Dim collection As New CatalogDataCollection()
            For Each data As CatalogData In Me
                If data.IsTarget(condition) Then
                    collection.Add(data)
                End If
            Next
            Return collection
        End Function

        Public Overloads Function Clone() As CatalogDataCollection
            Return DirectCast(Me.CloneableClone(), CatalogDataCollection)
        End Function

        ''' <summary>
        ''' Each row is cloned along with its capacities.
        ''' </summary>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim collection = New CatalogDataCollection()
            For Each data As CatalogData In Me
                collection.Add(data.Clone)
            Next
            Return collection
        End Function

    End Class


End Namespace
