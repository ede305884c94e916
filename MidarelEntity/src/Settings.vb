Imports VALRIVIA.Framework

''' <summary>
''' 物件の設計データ全体です (物件ファイル .sfc に保存されます)。
''' </summary>
Public Class Settings
    Inherits AbstractEntity
    Implements ICloneable

#Region " プロパティ "
    ''' <summary>作成した製品名と版 ("製品名 バージョン")</summary>
    Public Property ProductName() As String = String.Empty

    ''' <summary>作成時の動作モード ("Professional" など)</summary>
    Public Property ProductRunMode() As String = String.Empty

    ''' <summary>周波数</summary>
    Public Property Frequency() As Integer

    ''' <summary>仕向け先</summary>
    Public Property Customer() As String = String.Empty

    ''' <summary>供給元</summary>
    Public Property Vendor() As String = String.Empty

    ''' <summary>物件情報と設計条件</summary>
    Public Property SystemSetting() As SystemEntity = New SystemEntity

    ''' <summary>室外機</summary>
    Public Property OutdoorSettings() As OutdoorSettingCollection = New OutdoorSettingCollection

    ''' <summary>室内機 (ゾーン)</summary>
    Public Property ZoneSetting() As ZoneEntity = New ZoneEntity

    ''' <summary>分岐管</summary>
    Public Property JointSettings() As JointSettingCollection = New JointSettingCollection

    ''' <summary>冷媒管理ユニット</summary>
    Public Property FSUnitSettings() As FSUnitSettingCollection = New FSUnitSettingCollection

    ''' <summary>ダミーユニット</summary>
    Public Property DummyCollection() As DummyCollection = New DummyCollection

    ''' <summary>集中管理</summary>
    Public Property CentralControllerSetting() As CentralControllerEntity = New CentralControllerEntity

    ''' <summary>オプション (表示・出力・設計条件)</summary>
    Public Property OptionSetting() As OptionEntity = New OptionEntity

    ''' <summary>設計条件 (<see cref="OptionSetting"/> の Condition)</summary>
    <Xml.Serialization.XmlIgnore()> Public Property Condition() As ConditionEntity
        Get
            ' Root of one project's design data: product and market fields plus the system, unit,
            ' joint, controller and option settings. Condition is not stored on its own; it reads
            ' and writes OptionSetting.Condition, and XmlIgnore keeps it out of the XML so the
            ' condition is written once, inside OptionSetting. If OptionSetting is replaced,
            ' Condition follows the new instance. Clone starts from ShallowClone for the strings
            ' and frequency, and replaces every nested setting with its own Clone result.
            Return Me.OptionSetting.Condition
        End Get
        Set(ByVal value As ConditionEntity)
            ' Setting Condition changes the OptionSetting object itself, so anything holding that
            ' OptionEntity sees the new condition.
            Me.OptionSetting.Condition = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' 複製されたオブジェクトを返します。ユニットや設定も全て複製されます。
    ''' </summary>
    Public Shadows Function Clone() As Settings
        Dim result As Settings = DirectCast(Me.ShallowClone, Settings)
        With result
            .SystemSetting = Me.SystemSetting.Clone()
            .OutdoorSettings = Me.OutdoorSettings.Clone()
            .ZoneSetting = Me.ZoneSetting.Clone()
            .JointSettings = Me.JointSettings.Clone()
            .FSUnitSettings = Me.FSUnitSettings.Clone()
            .DummyCollection = Me.DummyCollection.Clone()
            .CentralControllerSetting = Me.CentralControllerSetting.Clone()
            ' Condition needs no line of its own: it reads through OptionSetting, whose Clone
            ' replaces its Condition.
            .OptionSetting = Me.OptionSetting.Clone()
        End With
        Return result
    End Function

    ''' <summary>
    ''' ICloneable callers get the same result as the public Clone.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

End Class
