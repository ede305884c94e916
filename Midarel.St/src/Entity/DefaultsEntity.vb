Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 室内機の共通初期値 (設定キー "Default" の XML) を表します。
    ''' </summary>
    Public Class DefaultsEntity

        ''' <summary>室内湿度の範囲と標準値</summary>
        Public Property RoomHumidity As New UpdownRange(Of Double)

        ''' <summary>風量</summary>
        Public Property FanSpeed As Integer

        Public Property FanSpeedFactor As New Midarel.Entity.FanSpeedFactor

        ''' <summary>室内機容量の自動選定</summary>
        Public Property IndoorCapacityAuto As Boolean

        ''' <summary>入力できる室内機台数の上限</summary>
        Public Property InputtableIndoorQuantity As Integer

        ''' <summary>PMV の配管長の下限と上限</summary>
        Public Property PMVLengthMin As Double
        Public Property PMVLengthMax As Double

        ''' <summary>既定のリモコン (機種ごと、"*" は全機種)</summary>
        <XmlArrayItem("RemoteController", GetType(DefaultsRemoteControllerEntity))>
        Public ReadOnly Property RemoteControllers As New DefaultsRemoteControllerCollection

        ''' <summary>化粧パネルを自動で選ぶ機種</summary>
        <XmlArrayItem("ModelType")>
        Public ReadOnly Property CeilingPanelAutoSelectTypes As New List(Of Integer)

        ''' <summary>
        ''' Returns True only for types listed in the settings, so an empty list gives False for
        ''' every type.
        ''' </summary>
        Public Function IsCeilingPanelAutoSelectType(ByVal modelType As Integer) As Boolean
            Return Me.CeilingPanelAutoSelectTypes.Contains(modelType)
        End Function

        ''' <summary>
        ''' 既定のリモコン一覧に載るリモコンを、番号順に重複なく返します。現在選ばれているリモコン
        ''' (Nothing でなければ) も含めます。
        ''' </summary>
        Public Function GetDefaultRemoteController(ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal current As Integer?) As IEnumerable(Of Midarel.Entity.RemoteController)
            ' The HashSet collapses duplicate numbers in the settings.
            Dim numbers As New HashSet(Of Integer)(Me.RemoteControllers.Select(Function(remote) remote.No))
            ' The current remote controller is kept even when it is not among the defaults.
            If current.HasValue Then numbers.Add(current.Value)
            ' Numbers that no indoor model offers are dropped, and a remote shared by several
            ' models appears once, taken from its first occurrence. For example, defaults 3 and 1
            ' with current 5, against model remotes 1, 3, 3 and 7, give 1 and 3. ToArray fixes the
            ' result at the time of the call.
            Return equipment.Indoor.SelectMany(Function(model) model.Remote).
                Where(Function(remote) numbers.Contains(remote.No)).
                GroupBy(Function(remote) remote.No).Select(Function(group) group.First()).
                OrderBy(Function(remote) remote.No).ToArray()
        End Function
    End Class
End Namespace
