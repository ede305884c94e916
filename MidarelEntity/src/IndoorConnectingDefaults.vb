Imports VALRIVIA.Framework

''' <summary>
''' 室外機に接続する室内機の初期値です。
''' </summary>
Public Class IndoorConnectingDefaults
    Inherits AbstractEntity
    Implements ICloneable

    ''' <summary>風量</summary>
    Public Property FanSpeed() As Integer

    ''' <summary>冷房乾球温度</summary>
    Public Property CoolingDry() As Double

    ''' <summary>冷房湿球温度</summary>
    Public Property CoolingWet() As Double

    ''' <summary>暖房乾球温度</summary>
    Public Property HeatingWet() As Double

    ''' <summary>室内湿度</summary>
    Public Property RoomHumidity() As Double

    ''' <summary>リモコン</summary>
    Public Property RemoteController() As Integer

    ''' <summary>室外機との高低差</summary>
    Public Property HeightDiff() As Double

    ''' <summary>室内機間の高低差</summary>
    Public Property HeightBetweenIndoor() As Double

    ''' <summary>分岐から室内機までの配管長</summary>
    Public Property PipeToBranch() As PipeLengthEntity = New PipeLengthEntity

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 室内機の設定値から初期値を作成します。
    ''' </summary>
    Public Sub New(ByVal indoor As IndoorSetting)
        ' Copies design values from an existing indoor unit. RemoteControl2No, the outdoor-side
        ' pipe lengths and HeightBetweenIndoor are not taken, so HeightBetweenIndoor is left
        ' unset. A Nothing indoor throws NullReferenceException on this first read.
        Me.FanSpeed = indoor.FanSpeed
        Me.CoolingDry = indoor.CoolingDry
        Me.CoolingWet = indoor.CoolingWet
        Me.HeatingWet = indoor.HeatingWet
        Me.RoomHumidity = indoor.RoomHumidity
        Me.RemoteController = indoor.RemoteControl1No
        Me.HeightDiff = indoor.HeightDiff
        ' PipeToBranch already holds a new PipeLengthEntity from its field initializer, which runs
        ' before this constructor body, so its members can be set directly.
        Me.PipeToBranch.Actual = indoor.ActualToBranchLength
        Me.PipeToBranch.Equivalent = indoor.EquivalentToBranchLength
    End Sub

    ''' <summary>
    ''' 室内機の設計条件から初期値を作成します。未設定の値は 0 です。
    ''' </summary>
    Public Sub New(ByVal condition As IndoorConditionEntity)
        ' GetValueOrDefault turns each unset Nullable into 0. HeightDiff, HeightBetweenIndoor and
        ' PipeToBranch keep their initial values because the condition has no such fields.
        Me.FanSpeed = condition.FanSpeed.GetValueOrDefault()
        Me.CoolingDry = condition.CoolingDry.GetValueOrDefault()
        Me.CoolingWet = condition.CoolingWet.GetValueOrDefault()
        Me.HeatingWet = condition.HeatingWet.GetValueOrDefault()
        Me.RoomHumidity = condition.RoomHumidity.GetValueOrDefault()
        Me.RemoteController = condition.RemoteController.GetValueOrDefault()
    End Sub

    ''' <summary>
    ''' 温度・湿度・風量・リモコンがいずれも未設定 (0) かどうかを取得します。
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' Tests only the six values that both constructors set; height differences and pipe
            ' lengths are ignored. Defaults built from an all-unset IndoorConditionEntity
            ' therefore report True. Zero stands for unset, so a real value of 0 also counts as
            ' empty.
            Return Me.FanSpeed = 0 AndAlso Me.CoolingDry = 0 AndAlso Me.CoolingWet = 0 AndAlso _
                Me.HeatingWet = 0 AndAlso Me.RoomHumidity = 0 AndAlso Me.RemoteController = 0
        End Get
    End Property

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As IndoorConnectingDefaults
        Dim result As IndoorConnectingDefaults = DirectCast(Me.ShallowClone, IndoorConnectingDefaults)
        ' PipeToBranch is replaced with the result of PipeToBranch.Clone instead of keeping the
        ' reference ShallowClone produced.
        result.PipeToBranch = Me.PipeToBranch.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Routes the untyped ICloneable.Clone to the typed Clone, so both paths give the same kind
        ' of copy.
        Return Me.Clone()
    End Function

End Class
