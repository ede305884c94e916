' Describes one optional accessory: its model type, accessory type, name, capacity name patterns,
' required companion accessories and incompatible remote controller names. ContainsCapacityName
' treats each capacity entry as a case-insensitive regular expression, and HasRequiredModelsIn
' checks that every required name is present. Ordering and equality both use model type, then
' accessory type, then name, and ignore the three lists, so entries that differ only in capacity
' patterns compare equal. Clone copies the scalar values and copies the list contents into the
' clone's own fresh lists.
Imports System.Text
Imports System.Text.RegularExpressions


Namespace Global.Midarel.St.Entity

    Public Class OptionalAccessoryEntity : Implements ICloneable, IComparable, IComparable(Of OptionalAccessoryEntity), IEquatable(Of OptionalAccessoryEntity)
        Private _modelType As ModelTypes
        Private _accessoryType As OptionalAccessory
        Private _accessoryName As String = String.Empty
        ''' <summary>
        ''' Entries are regular expression patterns rather than literal names; an unanchored pattern
        ''' such as "40" also matches "140".
        ''' </summary>
        Private _capacityName As New List(Of String)

        Public Property ModelType As ModelTypes
            Get
                Return Me._modelType
            End Get
            Set(ByVal value As ModelTypes)
                Me._modelType = value
            End Set
        End Property

        Public Property AccessoryType() As OptionalAccessory
            Get
                Return Me._accessoryType
            End Get
            Set(ByVal value As OptionalAccessory)
                Me._accessoryType = value
            End Set
        End Property

        Public Property AccessoryName() As String
            Get
                Return Me._accessoryName
            End Get
            Set(ByVal value As String)
                Me._accessoryName = value
            End Set
        End Property

        Public ReadOnly Property CapacityName() As List(Of String)
            Get
                Return Me._capacityName
            End Get
        End Property

        ''' <summary>選択に必要な他の周辺機器名 (全てが選択されているときだけ選択できます)</summary>
        Public ReadOnly Property RequiredModels() As New List(Of String)

        ''' <summary>組み合わせできないリモコン名</summary>
        Public ReadOnly Property NotCombinationRemocon() As New List(Of String)

        ''' <summary>必要な周辺機器が全て <paramref name="names" /> に含まれているか示す値を返します。</summary>
        Public Function HasRequiredModelsIn(ByVal names As IEnumerable(Of String)) As Boolean
            ' An empty RequiredModels list gives True, because All is true over no elements; names
            ' is searched once per required name.
            Return Me.RequiredModels.All(Function(name) names.Contains(name))
        End Function

        ''' <summary>
        '''     <paramref name="capacityName" /> が <seealso cref="CapacityName" /> プロパティに含まれているか示す値を返します。
        ''' </summary>
        ''' <param name="capacityName">検査する容量名称。</param>
        Public Function ContainsCapacityName(ByVal capacityName As String) As Boolean
            If Not Me.CapacityName Is Nothing Then
                For Each value As String In Me.CapacityName
                    ' A new compiled, case-insensitive regex is built for each entry on every
                    ' call; an invalid pattern makes Regex throw ArgumentException.
                    Dim regex As New System.Text.RegularExpressions.Regex(value, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Compiled)
                    Dim match As System.Text.RegularExpressions.Match = regex.Match(capacityName)

                    If match.Success Then
                        Return True
                    End If
                Next
            End If

            ' Reached when no pattern matches, including when the list is empty.
            Return False
        End Function

        Public Function Clone() As OptionalAccessoryEntity
            Return CType(Me.CloneableClone(), OptionalAccessoryEntity)
        End Function

        ''' <summary>
        ''' The clone gets its own lists, so adding to or removing from them leaves the source
        ''' unaffected.
        ''' </summary>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim result As New OptionalAccessoryEntity
            result.ModelType = Me.ModelType
            result.AccessoryType = Me.AccessoryType
            result.AccessoryName = Me.AccessoryName
            result.CapacityName.AddRange(Me.CapacityName)
            result.RequiredModels.AddRange(Me.RequiredModels)
            result.NotCombinationRemocon.AddRange(Me.NotCombinationRemocon)

            Return result
        End Function

        ''' <summary>
        ''' Any argument that is not an OptionalAccessoryEntity, including Nothing, throws
        ''' ArgumentException instead of sorting first.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            If Not TypeOf (obj) Is OptionalAccessoryEntity Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(DirectCast(obj, OptionalAccessoryEntity))
        End Function

        Public Function CompareTo(ByVal other As OptionalAccessoryEntity) As Integer Implements IComparable(Of OptionalAccessoryEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentException("other")
            End If

            ' Ordering goes by model type, then accessory type, then AccessoryName, using
            ' String.CompareTo, which is culture-sensitive.
            Dim result As Integer = Me.ModelType.CompareTo(other.ModelType)
            If Not 0 = result Then
                Return result
            End If

            result = Me.AccessoryType.CompareTo(other.AccessoryType)
            If Not 0 = result Then
                Return result
            End If

            Return Me.AccessoryName.CompareTo(other.AccessoryName)
        End Function

        ''' <summary>
        ''' Nothing and objects of other types are simply unequal, never an exception.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf (obj) Is OptionalAccessoryEntity Then
                Return False
            End If

            Return Equals(DirectCast(obj, OptionalAccessoryEntity))
        End Function

        Public Overloads Function Equals(ByVal other As OptionalAccessoryEntity) As Boolean Implements IEquatable(Of OptionalAccessoryEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' The non-short-circuit And evaluates all three comparisons; the name comparison is
            ' String.Equals, which is ordinal and case-sensitive.
            Return Me.ModelType.Equals(other.ModelType) And Me.AccessoryType.Equals(other.AccessoryType) And Me.AccessoryName.Equals(other.AccessoryName)
        End Function
    End Class
End Namespace
