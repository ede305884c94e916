Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' 室内機の設定です。
''' </summary>
Public Class IndoorSetting
    Inherits ZoneComponent
    Implements ICloneable, IComparable, IComparable(Of IndoorSetting)

    ''' <summary>グループ種別</summary>
    Public Enum GroupTypes
        ''' <summary>
        ''' Group roles stored as integers. None is 0, the Integer default, and GroupType is also
        ''' initialized to None explicitly.
        ''' </summary>
        None = 0
        Header = 1
        Follower = 2
    End Enum

#Region " プロパティ "
    ''' <summary>ユニットNo.</summary>
    Public Property ModelID() As Integer

    ''' <summary>ユニットNo. (<see cref="ModelID"/> と同じ値)</summary>
    <XmlIgnore()> Public Property No() As Integer
        Get
            ' No is an alias: reading or writing it goes to ModelID. XmlIgnore keeps the value
            ' from being serialized twice.
            Return Me.ModelID
        End Get
        Set(ByVal value As Integer)
            Me.ModelID = value
        End Set
    End Property

    ''' <summary>名称</summary>
    Public Property UnitName() As String = String.Empty

    ''' <summary>名称 (<see cref="UnitName"/> と同じ値)</summary>
    <XmlIgnore()> Public Property Name() As String
        Get
            ' The same aliasing applies to Name over UnitName. Assigning Nothing stores Nothing
            ' and replaces the empty-string default.
            Return Me.UnitName
        End Get
        Set(ByVal value As String)
            Me.UnitName = value
        End Set
    End Property

    ''' <summary>機器区分</summary>
    Public Property UnitType() As UnitTypes

    ''' <summary>型式</summary>
    Public Property ModelType() As ModelTypes

    ''' <summary>機種No.</summary>
    Public Property CapacityNo() As Integer

    ''' <summary>機種自動選定</summary>
    Public Property CapacityAuto() As Boolean

    ''' <summary>接続先の室外機No.</summary>
    Public Property OutdoorUnitNo() As Integer

    ''' <summary>グループ種別</summary>
    Public Property GroupType() As GroupTypes = GroupTypes.None

    ''' <summary>親ユニットNo.</summary>
    Public Property ParentID() As Integer

    ''' <summary>部屋名</summary>
    Public Property Room() As String = String.Empty

    ''' <summary>階</summary>
    Public Property Floor() As String = String.Empty

    ''' <summary>冷房乾球温度</summary>
    Public Property CoolingDry() As Double

    ''' <summary>冷房湿球温度</summary>
    Public Property CoolingWet() As Double

    ''' <summary>暖房乾球温度</summary>
    Public Property HeatingWet() As Double

    ''' <summary>室内湿度</summary>
    Public Property RoomHumidity() As Double

    ''' <summary>風量 (ファン速度)</summary>
    Public Property FanSpeed() As Integer

    ''' <summary>必要冷房能力</summary>
    Public Property CoolingCapacity() As Double

    ''' <summary>必要暖房能力</summary>
    Public Property HeatingCapacity() As Double

    ''' <summary>必要顕熱能力</summary>
    Public Property SensibleCapacity() As Double

    ''' <summary>風量</summary>
    Public Property AirFlowVolume() As Double

    ''' <summary>風速</summary>
    Public Property AirFlowSpeed() As Double

    ''' <summary>風量変動</summary>
    Public Property AirFlowVariation() As Double

    ''' <summary>リモコン1</summary>
    Public Property RemoteControl1No() As Integer

    ''' <summary>リモコン2</summary>
    Public Property RemoteControl2No() As Integer

    ''' <summary>ヒーター有無</summary>
    Public Property HasHeater() As Boolean

    ''' <summary>ヒーター容量</summary>
    Public Property HeaterVolume() As Double

    ''' <summary>加湿器有無</summary>
    Public Property IsHumidifier() As Boolean

    ''' <summary>加湿器No.</summary>
    Public Property HumidifierNo() As Integer

    ''' <summary>PMV有無</summary>
    Public Property IsPmv() As Boolean

    ''' <summary>PMV位置</summary>
    Public Property PmvPosition() As Integer

    ''' <summary>PMV高低差</summary>
    Public Property PmvHeight() As Double

    ''' <summary>PMV配管長</summary>
    Public Property PmvLength() As Double

    ''' <summary>室外機との高低差</summary>
    Public Property HeightDiff() As Double

    ''' <summary>分岐からの実管長</summary>
    Public Property ActualToBranchLength() As Double

    ''' <summary>分岐からの相当管長</summary>
    Public Property EquivalentToBranchLength() As Double

    ''' <summary>室外機からの実管長</summary>
    Public Property ActualToOutdoorLength() As Double

    ''' <summary>室外機からの相当管長</summary>
    Public Property EquivalentToOutdoorLength() As Double

    ''' <summary>描画キー</summary>
    Public Property DrawKey() As String = String.Empty

    ''' <summary>描画親キー</summary>
    Public Property DrawParentKey() As String = String.Empty

    ''' <summary>描画用室外機No.</summary>
    Public Property DrawOutdoorUnitNo() As Integer

    ''' <summary>行座標</summary>
    Public Property Row() As Integer

    ''' <summary>列座標</summary>
    Public Property Column() As Integer

    ''' <summary>子Index</summary>
    Public Property ChildIndex() As Integer

    ''' <summary>系統数</summary>
    Public Property Branch() As Integer

    ''' <summary>オプション部材 (種別 = 名称)</summary>
    Public Property Accessories() As KeyValueCollection = New KeyValueCollection
#End Region

    ''' <summary>
    ''' 値を設定します。No. を含む全ての値が複写されます。
    ''' </summary>
    Public Sub CopyFrom(ByVal source As IndoorSetting)
        ' Clones the source first, so this object receives the result of Accessories.Clone rather
        ' than the source's own collection. A Nothing source throws NullReferenceException here.
        Dim copy As IndoorSetting = source.Clone()
        ' Reflection walks every public property, inherited ZoneComponent ones included, so a new
        ' writable property is copied without any change here. The aliases No and Name are written
        ' too, but they carry the same values as ModelID and UnitName, so the order in which
        ' properties come back does not matter.
        For Each p As Reflection.PropertyInfo In GetType(IndoorSetting).GetProperties()
            ' Skips properties that have no setter or that need index arguments, since SetValue
            ' cannot assign them that way. Every other value is assigned exactly as the clone
            ' holds it.
            If p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then p.SetValue(Me, p.GetValue(copy, Nothing), Nothing)
        Next
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。オプション部材も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As IndoorSetting
        Dim result As IndoorSetting = DirectCast(Me.ShallowClone, IndoorSetting)
        ' Accessories is replaced with the result of Accessories.Clone instead of keeping the
        ' reference ShallowClone left.
        result.Accessories = Me.Accessories.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Routes ICloneable.Clone to the typed Clone, so both paths replace Accessories.
        Return Me.Clone()
    End Function

    Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' TypeOf is False for Nothing, so Nothing and any other type throw ArgumentException here.
        ' The model classes return 1 in the same case.
        If TypeOf obj Is IndoorSetting Then
            Return Me.CompareTo(DirectCast(obj, IndoorSetting))
        Else
            Throw New ArgumentException("obj")
        End If
    End Function

    Public Overloads Function CompareTo(ByVal other As IndoorSetting) As Integer Implements System.IComparable(Of IndoorSetting).CompareTo
        ' Orders by No, that is ModelID. Nothing throws ArgumentNullException, so sorting a list
        ' that contains Nothing fails instead of placing it first.
        If other Is Nothing Then Throw New System.ArgumentNullException("other")
        ' No. 順
        Return Me.No.CompareTo(other.No)
    End Function

End Class
