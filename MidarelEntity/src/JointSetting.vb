Imports VALRIVIA.Framework

''' <summary>
''' 分岐管 (Y分岐・ヘッダー) の設定です。
''' </summary>
Public Class JointSetting
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of JointSetting)

    ''' <summary>ユニットNo.</summary>
    Public Property No() As Integer

    ''' <summary>表示用名称</summary>
    Public Property Name() As String = String.Empty

    ''' <summary>機種No.</summary>
    Public Property CapacityNo() As Integer

    ''' <summary>実管長</summary>
    Public Property ActualPipeLength() As Double

    ''' <summary>相当管長</summary>
    Public Property EquivalentPipeLength() As Double

    ''' <summary>描画キー</summary>
    Public Property DrawKey() As String = String.Empty

    ''' <summary>描画親キー</summary>
    Public Property DrawParentKey() As String = String.Empty

    ''' <summary>行座標</summary>
    Public Property Row() As Integer

    ''' <summary>列座標</summary>
    Public Property Column() As Integer

    ''' <summary>子Index</summary>
    Public Property ChildIndex() As Integer

    ''' <summary>描画用室外機No.</summary>
    Public Property DrawOutdoorUnitNo() As Integer

    ''' <summary>系統数</summary>
    Public Property Branch() As Integer

    ''' <summary>改ページマーカーの有無</summary>
    Public Property PageBreakMarker() As Boolean

    ''' <summary>配管数</summary>
    Public Property Pipe() As Integer

    ''' <summary>
    ''' 値を設定します。No. を含む全ての値が複写されます。
    ''' </summary>
    Public Sub CopyFrom(ByVal source As JointSetting)
        ' Assigns all fourteen properties declared in this class one by one, No included, so this
        ' object takes the source's identity as well. A property added later is not copied until a
        ' line is added here, unlike IndoorSetting.CopyFrom, which uses reflection. A Nothing
        ' source throws NullReferenceException on this line.
        Me.No = source.No
        Me.Name = source.Name
        Me.CapacityNo = source.CapacityNo
        Me.ActualPipeLength = source.ActualPipeLength
        Me.EquivalentPipeLength = source.EquivalentPipeLength
        Me.DrawKey = source.DrawKey
        Me.DrawParentKey = source.DrawParentKey
        Me.Row = source.Row
        Me.Column = source.Column
        Me.ChildIndex = source.ChildIndex
        Me.DrawOutdoorUnitNo = source.DrawOutdoorUnitNo
        Me.Branch = source.Branch
        Me.PageBreakMarker = source.PageBreakMarker
        Me.Pipe = source.Pipe
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As JointSetting
        ' No deep step follows ShallowClone, because every property here is a number, a Boolean or
        ' a string, and none holds a mutable object that would need replacing.
        Return DirectCast(Me.ShallowClone, JointSetting)
    End Function

    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' TypeOf is False for Nothing, so Nothing and any argument that is not a JointSetting
        ' throw ArgumentException.
        If TypeOf obj Is JointSetting Then
            Return Me.CompareTo(DirectCast(obj, JointSetting))
        Else
            Throw New ArgumentException("obj")
        End If
    End Function

    Public Overloads Function CompareTo(ByVal other As JointSetting) As Integer Implements System.IComparable(Of JointSetting).CompareTo
        ' Sorts by unit No. Nothing throws ArgumentNullException instead of sorting first as it
        ' does with JointModel. Two joints with equal No compare as 0 even if their drawing
        ' positions differ.
        If other Is Nothing Then Throw New System.ArgumentNullException("other")
        ' No. 順
        Return Me.No.CompareTo(other.No)
    End Function

End Class
