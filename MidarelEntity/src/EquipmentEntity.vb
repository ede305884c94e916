Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 機器マスタ (周波数・顧客ごとの機種一覧) を表します。Model ファイルから読み込まれます。
''' </summary>
Public Class EquipmentEntity
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of EquipmentEntity)

    ''' <summary>周波数 (50/60)</summary>
    Public Property Frequency As Integer
    ''' <summary>顧客 (仕向け)</summary>
    Public Property Customer As String = String.Empty

    Public Property Outdoor As New GenericCollection(Of OutdoorModel)
    Public Property Indoor As New GenericCollection(Of IndoorModel)
    Public Property Joint As New JointModelCollection
    Public Property FS As New GenericCollection(Of FSModel)
    Public Property Pmv As New GenericCollection(Of PmvModel)
    Public Property System As New SystemModelCollection
    Public Property Controller As New GenericCollection(Of ControllerModel)

#Region " 室外機 "
    ''' <summary>ユニット種別 (室外機モデルNo) の室外機モデルを返します。なければ Nothing。</summary>
    Public Function GetOutdoorModel(ByVal unitType As Integer) As OutdoorModel
        Return Me.Outdoor.FirstOrDefault(Function(model) model.No = unitType)
    End Function

    ''' <summary>ユニット種別の室外機能力の一覧を返します。なければ空のコレクション。</summary>
    Public Function GetOutdoorCapacityCollection(ByVal unitType As Integer) As OutdoorCapacityCollection
        Dim model As OutdoorModel = Me.GetOutdoorModel(unitType)
        If model Is Nothing Then Return New OutdoorCapacityCollection
        Return New OutdoorCapacityCollection(model.Capacity)
    End Function

    ''' <summary>能力No で室外機能力を返します。なければ Nothing。</summary>
    Public Function GetOutdoorCapacity(ByVal unitType As Integer, ByVal capacityNo As Integer) As OutdoorCapacity
        Return Me.GetOutdoorCapacityCollection(unitType).FirstOrDefault(Function(capacity) capacity.No = capacityNo)
    End Function

    ''' <summary>機種名 (組合せを構成する機種名) で室外機能力を返します。なければ Nothing。</summary>
    Public Function GetOutdoorCapacity(ByVal unitType As Integer, ByVal capacityName As String) As OutdoorCapacity
        Return Me.GetOutdoorCapacityCollection(unitType).FirstOrDefault(Function(capacity) capacity.Name = capacityName)
    End Function

    ''' <summary>機種名の室外機の馬力を返します。見つからなければ 0。</summary>
    Public Function GetOutdoorCapacityHp(ByVal unitType As Integer, ByVal capacityName As String) As Double
        Dim capacity As OutdoorCapacity = Me.GetOutdoorCapacity(unitType, capacityName)
        If capacity Is Nothing Then Return 0
        Return capacity.HorsePower
    End Function

    ''' <summary>
    ''' 馬力・冷房専用の別が同じ (生産終了でない) 室外機能力を能力No順に返します。
    ''' </summary>
    Public Function GetOutdoorSetCollection(ByVal unitType As Integer, ByVal horsePower As Double, ByVal isCoolingOnly As Boolean) As IEnumerable(Of OutdoorCapacity)
        Return From capacity In Me.GetOutdoorCapacityCollection(unitType) _
               Where capacity.HorsePower = horsePower AndAlso capacity.IsCoolingOnly = isCoolingOnly AndAlso Not capacity.IsDiscontinued _
               Order By capacity.No _
               Select capacity
    End Function

    ''' <summary>上記に加えて最大接続台数が同じものに絞ります。</summary>
    Public Function GetOutdoorSetCollection(ByVal unitType As Integer, ByVal horsePower As Double, ByVal maxConnection As Integer, ByVal isCoolingOnly As Boolean) As IEnumerable(Of OutdoorCapacity)
        Return From capacity In Me.GetOutdoorSetCollection(unitType, horsePower, isCoolingOnly) _
               Where capacity.MaxConnection = maxConnection _
               Select capacity
    End Function
#End Region

#Region " 室内機 "
    ''' <summary>型式 (室内機モデルNo) の室内機モデルを返します。なければ Nothing。</summary>
    Public Function GetIndoorModel(ByVal modelType As Integer) As IndoorModel
        Return Me.Indoor.FirstOrDefault(Function(model) model.No = modelType)
    End Function

    ''' <summary>型式・能力No の室内機能力を返します。なければ Nothing。</summary>
    Public Function GetIndoorCapacity(ByVal modelType As Integer, ByVal capacityNo As Integer) As IndoorCapacity
        Dim model As IndoorModel = Me.GetIndoorModel(modelType)
        If model Is Nothing Then Return Nothing
        Return model.Capacity.FirstOrDefault(Function(capacity) capacity.No = capacityNo)
    End Function

    ''' <summary>
    ''' 型式の室内機能力のうち、指定したユニット種別に接続できるもの (UnitType のフラグを含むもの) を返します。
    ''' </summary>
    Public Function GetIndoorCapacityCollection(ByVal unitType As Integer, ByVal modelType As Integer) As IndoorCapacityCollection
        Dim result As New IndoorCapacityCollection
        Dim model As IndoorModel = Me.GetIndoorModel(modelType)
        If model Is Nothing Then Return result
        For Each capacity As IndoorCapacity In model.Capacity
            If (CInt(capacity.UnitType) And unitType) = unitType Then
                result.Add(capacity)
            End If
        Next
        Return result
    End Function

    ''' <summary>型式に対応するリモコンをリモコンNo で返します。なければ Nothing。</summary>
    Public Function GetRemoteControl(ByVal modelType As Integer, ByVal remoteControlNo As Integer) As RemoteController
        Dim model As IndoorModel = Me.GetIndoorModel(modelType)
        If model Is Nothing Then Return Nothing
        Return model.Remote.FirstOrDefault(Function(remote) remote.No = remoteControlNo)
    End Function
#End Region

#Region " 分岐・FS・集中管理 "
    Public Function GetJointModel(ByVal no As Integer) As JointModel
        Return Me.Joint.FirstOrDefault(Function(model) model.No = no)
    End Function

    ''' <summary>
    ''' 分岐数・配管数が一致し、下流の主動力合計が馬力範囲 [Min, Max) に入る継手を返します。
    ''' 下流の合計は室外機の主動力を上限とします。なければ Nothing。
    ''' </summary>
    Public Function GetJointModel(ByVal unitType As Integer, ByVal branch As Integer, ByVal outdoorMainPower As Double, ByVal totalMainPower As Double, ByVal pipe As Integer) As JointModel
        Dim power As Double = Math.Min(outdoorMainPower, totalMainPower)
        Return Me.Joint.FirstOrDefault(Function(model) model.UnitType = unitType AndAlso model.Branch = branch AndAlso model.Pipe = pipe AndAlso model.IsInRange(power))
    End Function

    ''' <summary>室外機組合せ用の T 字継手 (分岐数 0) を馬力の合計で返します。なければ Nothing。</summary>
    Public Function GetTShapeModel(ByVal unitType As Integer, ByVal horsePower As Double) As JointModel
        Return Me.Joint.FirstOrDefault(Function(model) model.UnitType = unitType AndAlso model.Branch = JointModel.TShapeBranch AndAlso model.IsInRange(horsePower))
    End Function

    Public Function GetFSModel(ByVal no As Integer) As FSModel
        Return Me.FS.FirstOrDefault(Function(model) model.No = no)
    End Function

    ''' <summary>
    ''' 分岐数が一致し、接続台数以上を接続でき、主動力合計が馬力範囲 [Min, Max) に入る最初の FS ユニットを返します。
    ''' </summary>
    Public Function GetFSModel(ByVal unitType As Integer, ByVal branch As Integer, ByVal connect As Integer, ByVal mainPower As Double) As FSModel
        Return Me.FS.FirstOrDefault(Function(model) model.UnitType = unitType AndAlso model.Branch = branch AndAlso model.MaxConnect >= connect AndAlso model.MinHorsePower <= mainPower AndAlso mainPower < model.MaxHorsePower)
    End Function

    Public Function GetControllerModel(ByVal no As Integer) As ControllerModel
        Return Me.Controller.FirstOrDefault(Function(model) model.No = no)
    End Function

    ''' <summary>システム種別と機器種別の最初の集中管理システム機器を返します。なければ Nothing。</summary>
    Public Function GetSystemModel(ByVal systemType As SystemTypes, ByVal deviceType As Integer) As SystemModel
        Return Me.System.FirstOrDefault(Function(model) model.SystemType = systemType AndAlso model.DeviceType = deviceType)
    End Function
#End Region

#Region " IComparable "
    ''' <summary>周波数、顧客の順に並べます。</summary>
    Public Function CompareTo(ByVal other As EquipmentEntity) As Integer Implements IComparable(Of EquipmentEntity).CompareTo
        If other Is Nothing Then Return 1
        Dim result As Integer = Me.Frequency.CompareTo(other.Frequency)
        If result = 0 Then result = String.CompareOrdinal(Me.Customer, other.Customer)
        Return result
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.CompareTo(TryCast(obj, EquipmentEntity))
    End Function
#End Region

End Class
