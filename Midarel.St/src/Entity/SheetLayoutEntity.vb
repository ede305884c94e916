' Describes one sheet layout: an ID, a name, a visibility flag, a collection of cell formats and
' print settings. Clone produces a copy whose cell formats and print options are duplicated
' through their own Clone methods, so the copy can be changed independently of the source. Sorting
' uses Name alone, equality uses all five members, and the hash omits ID, which still keeps Equal
' layouts on equal hashes. Items is created once per instance and exposed read-only, so callers
' fill it rather than replace it.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' シートレイアウトのエンティティ
    ''' </summary>
    Public Class SheetLayoutEntity
        Implements ICloneable
        Implements System.IComparable
        Implements System.IComparable(Of SheetLayoutEntity)
        Implements System.IEquatable(Of SheetLayoutEntity)

        ''' <summary>
        ''' ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property ID As String = String.Empty

        ''' <summary>
        ''' 名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Name As String = String.Empty

        ''' <summary>
        ''' シートの表示・非表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(True)> _
        Public Property Visible As Boolean = True

        ''' <summary>
        ''' Created with the instance and never reassigned; XmlSerializer can populate a get-only
        ''' collection property by adding to it.
        ''' </summary>
        Private _items As New CellFormatCollection()
        ''' <summary>
        ''' セル書式コレクション
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(CellFormatEntity))> _
        Public ReadOnly Property Items As CellFormatCollection
            Get
                Return _items
            End Get
        End Property

        ''' <summary>
        ''' 印刷設定
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PrintOptions As New SheetPrintOptionsEntity()

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Chains to the named constructor so both paths set Name; with no argument Name is the
            ' empty string.
            Me.New(String.Empty)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="name">名称</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal name As String)
            ' ID, Visible, Items and PrintOptions keep their initializer values: empty text, True,
            ' an empty collection and new print options.
            Me.Name = name
        End Sub

#Region "ICloneable"

        ''' <summary>
        ''' 複製処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Clone() As SheetLayoutEntity
            ' Typed wrapper over the private ICloneable implementation.
            Return DirectCast(CloneableClone, SheetLayoutEntity)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' ID, Name and Visible are immutable strings or a Boolean, so copying them directly is
            ' enough.
            Dim instance As New SheetLayoutEntity() With {
                        .ID = Me.ID,
                        .Name = Me.Name,
                        .Visible = Me.Visible
                        }

            ' Items has no setter, so the cloned cell formats are appended to the new instance's
            ' initially empty collection rather than assigned.
            instance.Items.AddRange(Me.Items.Clone())
            ' PrintOptions is replaced by its own clone so print settings are not shared between
            ' source and copy.
            instance.PrintOptions = Me.PrintOptions.Clone()
            Return instance
        End Function

#End Region

#Region "IComparable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing and other types end in ArgumentException.
            If TypeOf obj Is SheetLayoutEntity Then
                Return CompareTo(DirectCast(obj, SheetLayoutEntity))
            End If

            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As SheetLayoutEntity) As Integer Implements IComparable(Of SheetLayoutEntity).CompareTo

            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Culture-sensitive String.CompareTo on Name; layouts with the same Name compare as 0
            ' whatever their other members hold.
            Return Me.Name.CompareTo(other.Name)
        End Function

#End Region

#Region "IEquatable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is SheetLayoutEntity) Then
                Return False
            End If

            Return Equals(DirectCast(obj, SheetLayoutEntity))
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As SheetLayoutEntity) As Boolean Implements System.IEquatable(Of SheetLayoutEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' All five members must match; Items and PrintOptions are compared through their own
            ' Equals, so the outcome depends on how those types define equality.
            Return Me.ID.Equals(other.ID) And
                   Me.Name.Equals(other.Name) And
                   Me.Visible.Equals(other.Visible) And
                   Me.Items.Equals(other.Items) And
                   Me.PrintOptions.Equals(other.PrintOptions)

        End Function

        ''' <summary>
        ''' ハッシュ生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' ID is left out of the hash; this only lets unequal layouts share a hash more often,
            ' since Equal layouts still agree on Name, Visible, Items and PrintOptions.
            Return Me.Name.GetHashCode() Xor
                   Me.Visible.GetHashCode() Xor
                   Me.Items.GetHashCode() Xor
                   Me.PrintOptions.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As SheetLayoutEntity, ByVal y As SheetLayoutEntity) As Boolean
            ' Nothing equals only Nothing; any other pair is decided by Equals.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As SheetLayoutEntity, ByVal y As SheetLayoutEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region
    End Class
End Namespace
