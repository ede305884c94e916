' Holds the settings of one dummy unit: its number, name, model selection, drawing key and parent
' key, grid row and column, child index and two pipe lengths. CopyFrom overwrites every field
' declared here from another instance, and the obsolete SetValues forwards to it. Clone returns
' the base ShallowClone result. Instances order by No alone, which DummyCollection uses to find
' the highest number and issue the next one, while DrawOutdoorUnitNo is the key its
' RemoveByOutdoorNo matches.
Imports VALRIVIA.Framework

''' <summary>
''' ダミーエンティティ
''' </summary>
''' <remarks></remarks>
Public Class DummyEntity
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of DummyEntity)

#Region " フィールド "
    ''' <summary>系統数</summary>
    Private _branch As Integer

    '' 機種選定する／しないフラグを表します。
    Private _capacityAuto As Boolean

    '' 機種No を管理します。
    Private _capacityNo As Integer

    '' 室外機番号です。
    Private _no As Integer

    '' 室外機名称を設定します。
    Private _name As String

    '' 描画用キーを取得または設定します。
    Private _drawKey As String

    '' 室外機描画用番号を取得または設定します。
    Private _drawOutdoorUnitNo As Integer

    '' 描画用親キーを取得または設定します。
    Private _drawParentKey As String

    '' 列
    Private _column As Integer

    '' 行
    Private _row As Integer

    '' 子Index
    Private _childIndex As Integer

    '' 実管長
    Private _actualPipeLength As Double

    '' 相当管長
    Private _equivalentPipeLength As Double
#End Region

#Region " コンストラクタ  "

    ''' <summary>
    ''' <c>DummyEntity</c> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
        ' The string fields have no initializer, so Name, DrawKey and DrawParentKey start as
        ' Nothing and the numbers start at 0.
        MyBase.New()
    End Sub

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 系統数
    ''' </summary>
    Public Property Branch() As Integer
        Get
            Return Me._branch
        End Get
        Set(ByVal Value As Integer)
            Me._branch = Value
        End Set
    End Property

    '' 機種選定する／しないフラグを表します。
    Public Property CapacityAuto() As Boolean
        Get
            Return Me._capacityAuto
        End Get
        Set(ByVal Value As Boolean)
            ' CapacityAuto and CapacityNo are stored separately; setting one does not change the
            ' other.
            Me._capacityAuto = Value
        End Set
    End Property

    '' 機種No を管理します。
    Public Property CapacityNo() As Integer
        Get
            Return Me._capacityNo
        End Get
        Set(ByVal Value As Integer)
            Me._capacityNo = Value
        End Set
    End Property

    '' 子 Index を管理します。
    Public Property ChildIndex() As Integer
        Get
            Return Me._childIndex
        End Get
        Set(ByVal value As Integer)
            Me._childIndex = value
        End Set
    End Property

    '' 列を取得または設定します。
    Public Property Column() As Integer
        Get
            Return Me._column
        End Get
        Set(ByVal Value As Integer)
            Me._column = Value
        End Set
    End Property

    '' 描画用キーを取得または設定します。
    Public Property DrawKey() As String
        Get
            ' DrawKey and DrawParentKey are stored as given; nothing here checks that the parent
            ' key names an existing item.
            Return Me._drawKey
        End Get
        Set(ByVal Value As String)
            Me._drawKey = Value
        End Set
    End Property

    '' 描画用室外機No.を取得または設定します。
    '' ※室外機をソートする際、コントローラのNo.順ではなく描画順でソートするため、
    '' 描画Indexで管理します
    Public Property DrawOutdoorUnitNo() As Integer
        Get
            ' DummyCollection.RemoveByOutdoorNo compares this value, so changing it moves the
            ' dummy into another outdoor unit's removal group.
            Return Me._drawOutdoorUnitNo
        End Get
        Set(ByVal Value As Integer)
            Me._drawOutdoorUnitNo = Value
        End Set
    End Property

    '' 描画用親キーを取得または設定します。
    Public Property DrawParentKey() As String
        Get
            Return Me._drawParentKey
        End Get
        Set(ByVal Value As String)
            Me._drawParentKey = Value
        End Set
    End Property

    '' 名称
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal Value As String)
            Me._name = Value
        End Set
    End Property

    '' 室外機No
    Public Property No() As Integer
        Get
            ' No is the identity used by GetDummy, RemoveNo, GetNewUnitNo and CompareTo.
            Return Me._no
        End Get
        Set(ByVal Value As Integer)
            Me._no = Value
        End Set
    End Property

    '' 実管長を取得または設定します。
    Public Property ActualPipeLength() As Double
        Get
            ' ActualPipeLength and EquivalentPipeLength are kept independently; neither is
            ' computed from the other here.
            Return Me._actualPipeLength
        End Get
        Set(ByVal Value As Double)
            Me._actualPipeLength = Value
        End Set
    End Property

    '' 相当管長を取得または設定します。
    Public Property EquivalentPipeLength() As Double
        Get
            Return Me._equivalentPipeLength
        End Get
        Set(ByVal Value As Double)
            Me._equivalentPipeLength = Value
        End Set
    End Property

    '' 行
    Public Property Row() As Integer
        Get
            ' Row and Column are stored as plain values with no range check.
            Return Me._row
        End Get
        Set(ByVal Value As Integer)
            Me._row = Value
        End Set
    End Property

#End Region

#Region "メソッド・コマンド"

    ''' <summary>
    ''' 値を設定します。
    ''' </summary>
    Public Sub CopyFrom(ByVal source As DummyEntity)
        '' 系統数
        Me._branch = source.Branch

        '' 機種選定する／しないフラグを表します。
        Me._capacityAuto = source.CapacityAuto

        '' 機種No を管理します。
        Me._capacityNo = source.CapacityNo

        '' 室外機No
        Me._no = source.No

        '' 名称
        Me._name = source.Name

        '' 描画用キーを取得または設定します。
        Me._drawKey = source.DrawKey

        '' 描画用室外機No.を取得または設定します。
        '' ※室外機をソートする際、コントローラのNo.順ではなく描画順でソートするため、
        '' 描画Indexで管理します
        Me._drawOutdoorUnitNo = source.DrawOutdoorUnitNo

        '' 描画用親キーを取得または設定します。
        Me._drawParentKey = source.DrawParentKey

        '' 列
        Me._column = source.Column

        '' 行
        Me._row = source.Row

        '' 子Index
        Me._childIndex = source.ChildIndex

        '' 実管長
        Me._actualPipeLength = source.ActualPipeLength

        '' 相当管長
        Me._equivalentPipeLength = source.EquivalentPipeLength
    End Sub

    ''' <summary>
    ''' 値を設定します。
    ''' </summary>
    ''' <remarks><see cref="CopyFrom"/> を使用してください</remarks>
    <Obsolete("CopyFrom を使用してください")> _
    Public Sub SetValues(ByVal source As DummyEntity)
        ' Forwards unchanged to CopyFrom, which reads the source's properties and writes this
        ' instance's fields directly. A Nothing source throws NullReferenceException on the first
        ' read.
        Me.CopyFrom(source)
    End Sub

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' オブジェクトの複製を作ります。
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Function Clone() As DummyEntity
        ' No field is copied here; DirectCast only narrows the base ShallowClone result to
        ' DummyEntity.
        Return DirectCast(Me.ShallowClone(), DummyEntity)
    End Function

#End Region

#Region "IComparable"
    ''' <summary>
    ''' 現在のインスタンスを指定したオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="obj">比較する オブジェクト</param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="obj"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="obj"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="obj"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="System.ArgumentException"><paramref name="obj"/> が異なる型のオブジェクトである場合にスローされます。</exception>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer _
        Implements System.IComparable.CompareTo

        ' Nothing is not a DummyEntity, so a Nothing argument reaches the Else branch and raises
        ' ArgumentException rather than ArgumentNullException.
        If TypeOf obj Is DummyEntity Then
            Return Me.CompareTo(DirectCast(obj, DummyEntity))
        Else
            Throw New ArgumentException("obj")
        End If

    End Function

    ''' <summary>
    ''' 現在のインスタンスを同じ型の別のオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="other">比較する オブジェクト</param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="other"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="other"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="other"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="ArgumentNullException"><paramref name="other"/> が Nothing 参照である場合にスローされます。</exception>
    Public Overloads Function CompareTo(ByVal other As DummyEntity) As Integer _
        Implements System.IComparable(Of DummyEntity).CompareTo

        If other Is Nothing Then
            Throw New System.ArgumentNullException("other")
        Else
            ' Orders by the difference of No: 100002 against 100005 gives -3, so the first sorts
            ' earlier. Equal Nos give 0 whatever the other fields hold.
            Return Me.No - other.No
        End If

    End Function
#End Region

End Class
