' Holds the settings of one refrigerant management unit as XML-serializable auto-properties:
' number, name, model number, pipe lengths, drawing keys, grid position, outdoor unit number,
' branch count, height difference and a long-pipe flag. CopyFrom copies every property from
' another instance, and Clone returns the base ShallowClone result. Instances order by No, which
' FSUnitSettingCollection relies on when it issues new numbers.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' フロア登録した冷媒管理ユニットの設定を、管理するために使用するクラスです。
''' </summary>
Public Class FSUnitSetting
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of FSUnitSetting)

    ''' <summary>ユニットNo.</summary>
    <DefaultValue(0)> Public Property No() As Integer = 0

    ''' <summary>表示用名称</summary>
    <DefaultValue("")> Public Property Name() As String = String.Empty

    ''' <summary>機種No.</summary>
    <DefaultValue(0)> Public Property CapacityNo() As Integer = 0

    ''' <summary>実管長</summary>
    <DefaultValue(0)> Public Property ActualPipeLength() As Double = 0

    ''' <summary>相当管長</summary>
    <DefaultValue(0)> Public Property EquivalentPipeLength() As Double = 0

    ''' <summary>配管1・配管2の描画キー(Key)</summary>
    <DefaultValue("")> Public Property DrawKey() As String = String.Empty

    ''' <summary>配管1・配管2の描画キー(親Key)</summary>
    <DefaultValue("")> Public Property DrawParentKey() As String = String.Empty

    ''' <summary>行座標</summary>
    <DefaultValue(0)> Public Property Row() As Integer = 0

    ''' <summary>列座標</summary>
    <DefaultValue(0)> Public Property Column() As Integer = 0

    ''' <summary>子Index</summary>
    <DefaultValue(0)> Public Property ChildIndex() As Integer = 0

    ''' <summary>対象外機No.</summary>
    <DefaultValue(0)> Public Property DrawOutdoorUnitNo() As Integer = 0

    ''' <summary>系統数</summary>
    <DefaultValue(0)> Public Property Branch() As Integer = 0

    ''' <summary>高低差</summary>
    <XmlIgnore()> Public Property HeightDiff() As Double

    ''' <summary>長管警報があるかどうかを表す値を取得または設定します。</summary>
    <DefaultValue(False)> Public Property HasLongPipe() As Boolean = False

    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
        ' Strings start as String.Empty here, unlike DummyEntity, whose strings start as Nothing.
        ' The starting values match the DefaultValue attributes, and XmlSerializer leaves out a
        ' property whose value equals its DefaultValue, so untouched values are not written.
        MyBase.New()
        Me._no = 0
        Me._name = String.Empty
        Me._capacityNo = 0
        Me._actualPipeLength = 0.0
        Me._drawKey = String.Empty
        Me._drawParentKey = String.Empty
        Me._row = 0
        Me._column = 0
        Me._childIndex = 0
        Me._drawOutdoorUnitNo = 0
        Me._branch = 0

    End Sub

    ''' <summary>
    ''' 値を設定します。
    ''' </summary>
    Public Sub CopyFrom(ByVal source As FSUnitSetting)
        ' Copies all fourteen properties, including HeightDiff. XmlIgnore keeps HeightDiff out of
        ' serialized data, so in-memory copies keep it but a round trip through XmlSerializer
        ' loses it. A Nothing source throws on the first read.
        Me._no = source.No
        Me._name = source.Name
        Me._capacityNo = source.CapacityNo
        Me._actualPipeLength = source.ActualPipeLength
        Me._equivalentPipeLength = source.EquivalentPipeLength
        Me._drawKey = source.DrawKey
        Me._drawParentKey = source.DrawParentKey
        Me._row = source.Row
        Me._column = source.Column
        Me._childIndex = source.ChildIndex
        Me._drawOutdoorUnitNo = source.DrawOutdoorUnitNo
        Me._branch = source.Branch
        Me._heightDiff = source.HeightDiff
        ' HasLongPipe is written through its property while the rest go to backing fields; since
        ' it is auto-implemented, both store the value the same way.
        Me.HasLongPipe = source.HasLongPipe
    End Sub

    ''' <summary>
    ''' 値を設定します。
    ''' </summary>
    ''' <remarks><see cref="CopyFrom"/> を使用してください</remarks>
    <Obsolete("CopyFrom を使用してください")> _
    Public Sub SetValues(ByVal source As FSUnitSetting)
        ' Forwards unchanged to CopyFrom.
        Me.CopyFrom(source)
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As FSUnitSetting
        ' No member is copied here; the result is the base ShallowClone narrowed to FSUnitSetting.
        Return DirectCast(Me.ShallowClone, FSUnitSetting)
    End Function

    Public Overloads Function CompareTo(ByVal obj As Object) As Integer _
        Implements System.IComparable.CompareTo

        ' A Nothing argument is not an FSUnitSetting, so it raises ArgumentException here.
        If TypeOf obj Is FSUnitSetting Then
            Return Me.CompareTo(DirectCast(obj, FSUnitSetting))
        Else
            Throw New ArgumentException("obj")
        End If

    End Function

    Public Overloads Function CompareTo(ByVal other As FSUnitSetting) As Integer _
        Implements System.IComparable(Of FSUnitSetting).CompareTo

        If other Is Nothing Then
            Throw New System.ArgumentNullException("other")
        Else
            ' Orders by the difference of No: 1001 against 1004 gives -3. Equal Nos compare as 0
            ' whatever else differs.
            Return Me.No - other.No
        End If

    End Function

End Class
