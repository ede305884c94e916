' Presents a joint unit's setting record to the piping map through IUnit and adds the branch
' checks made against the outdoor unit at the top of its tree. Most properties pass straight
' through to the setting object given to the constructor, while HasLongPipe is held in this
' instance. The per-branch sums start from the child with a given ChildIndex and walk down through
' the units under it. The total methods add those sums over branches 0 to Branch - 1, and the
' limit checks compare the results with values from AllowableManager for the outdoor unit found by
' GetTopParent. GetPipeCount asks the map whether an FS unit sits above this joint.
Imports System
Imports System.Drawing
Imports Midarel.St.Manager
Imports Midarel.St.Controller
Imports Midarel

Namespace Entity
''' <summary>
''' 中継ユニットの機種詳細情報
''' </summary>
Public Class JointDetails
    Implements IUnit

#Region "Private/Protected Members"
    ''' <summary>ユニット情報</summary>
    Private _baseSetting As Midarel.Entity.JointSetting

    ''' <summary>設定情報</summary>
    Private _settings As Midarel.Entity.Settings

    ''' <summary>機器情報</summary>
    Private _equipment As Midarel.Entity.EquipmentEntity

    ''' <summary>長配管の要否</summary>
    Private _HasLongPipe As Boolean

#End Region

#Region "Properties"
    ''' <summary>
    ''' ユニットNoプロパティ
    ''' </summary>
    Public Property No() As Integer Implements IUnit.No
        Get
            ' Like the other delegating accessors, reads and writes go directly to the setting
            ' object; this class keeps no copy.
            Return _baseSetting.No
        End Get
        Set(ByVal value As Integer)
            _baseSetting.No = value
        End Set
    End Property

    ''' <summary>
    ''' ユニット名プロパティ
    ''' </summary>
    Public Property Name() As String Implements IUnit.Name
        Get
            Return _baseSetting.Name
        End Get
        Set(ByVal value As String)
            _baseSetting.Name = value
        End Set
    End Property

    ''' <summary>
    ''' データタイププロパティ（中継ユニット固定）
    ''' </summary>
    Public ReadOnly Property UnitDataType() As Midarel.St.DataType Implements IUnit.UnitDataType
        Get
            ' FSUnitDetails.HasSignalLine checks that its only child reports this value, so a
            ' joint in that position is what lets an FS unit have a signal line.
            Return Midarel.St.DataType.Joint
        End Get
    End Property

    ''' <summary>
    ''' 能力自動判定プロパティ（常にFalse）
    ''' </summary>
    Private Property CapacityAuto() As Boolean Implements IUnit.CapacityAuto
        Get
            ' Always False; the setter ignores its value.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' 能力Noプロパティ
    ''' </summary>
    Public Property CapacityNo() As Integer Implements IUnit.CapacityNo
        Get
            Return _baseSetting.CapacityNo
        End Get
        Set(ByVal value As Integer)
            _baseSetting.CapacityNo = value
        End Set
    End Property

    ''' <summary>
    ''' 実長プロパティ
    ''' </summary>
    Public Property ActualPipeLength() As Double Implements IUnit.ActualPipeLength
        Get
            Return _baseSetting.ActualPipeLength
        End Get
        Set(ByVal value As Double)
            _baseSetting.ActualPipeLength = value
        End Set
    End Property

    ''' <summary>
    ''' 相当長プロパティ(in m)
    ''' </summary>
    Public Property EquivalentPipeLength() As Double Implements IUnit.EquivalentPipeLength
        Get
            Return _baseSetting.EquivalentPipeLength
        End Get
        Set(ByVal value As Double)
            _baseSetting.EquivalentPipeLength = value
        End Set
    End Property

    ''' <summary>
    ''' 描画判定キープロパティ
    ''' </summary>
    Public Property DrawKey() As String Implements IUnit.DrawKey
        Get
            Return _baseSetting.DrawKey
        End Get
        Set(ByVal value As String)
            _baseSetting.DrawKey = value
        End Set
    End Property

    ''' <summary>
    ''' 親の描画判定キープロパティ
    ''' </summary>
    Public Property DrawParentKey() As String Implements IUnit.DrawParentKey
        Get
            Return _baseSetting.DrawParentKey
        End Get
        Set(ByVal value As String)
            _baseSetting.DrawParentKey = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ行
    ''' </summary>
    Public Property Row() As Integer Implements IUnit.Row
        Get
            Return _baseSetting.Row
        End Get
        Set(ByVal value As Integer)
            _baseSetting.Row = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ列
    ''' </summary>
    Public Property Column() As Integer Implements IUnit.Column
        Get
            Return _baseSetting.Column
        End Get
        Set(ByVal value As Integer)
            _baseSetting.Column = value
        End Set
    End Property

    ''' <summary>
    ''' 行列情報プロパティ列(オフセット)
    ''' </summary>
    Public ReadOnly Property OffsetColumn() As Integer Implements IUnit.OffsetColumn
        Get
            ' Fixed at 0; only Row and Column come from the setting.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 親となる室内機器との行番号の差分プロパティ
    ''' </summary>
    ''' <remarks>中継ユニットとその後に接続された室内機の行番号のあいだがいくつ分離れているかを設定するプロパティ</remarks>
    Public Property ChildIndex() As Integer Implements IUnit.ChildIndex
        Get
            Return _baseSetting.ChildIndex
        End Get
        Set(ByVal value As Integer)
            _baseSetting.ChildIndex = value
        End Set
    End Property

    ''' <summary>
    ''' 描画上で接続する室外ユニットの番号
    ''' </summary>
    ''' <remarks>室外ユニット横タブのNO(=id)に対応している。
    ''' 通常の設定においてデフォルト値は室外ユニットの親となる</remarks>
    Public Property DrawOutdoorUnitNo() As Integer Implements IUnit.DrawOutdoorUnitNo
        Get
            Return _baseSetting.DrawOutdoorUnitNo
        End Get
        Set(ByVal value As Integer)
            _baseSetting.DrawOutdoorUnitNo = value
        End Set
    End Property

    ''' <summary>
    ''' 中継ユニットの現時点での接続ポート数を設定するプロパティ
    ''' </summary>
    ''' <remarks>これはP管理用であり、タイプ名の種別と一致するとは限らない。
    ''' 5Dタイプの中継ユニットは小での室内機の接続を想定してるため、最低3本を「元口ポートを含む3つの出力ポートを使用する」に割り当てる点に注意する。</remarks>
    Public Property Branch() As Integer Implements IUnit.Branch
        Get
            ' Branch is also the loop bound for every per-branch check and total below. With
            ' Branch = 4 they visit branches 0 to 3; with 0 they visit none and report 0 or no
            ' excess.
            Return _baseSetting.Branch
        End Get
        Set(value As Integer)
            _baseSetting.Branch = value
        End Set
    End Property

    ''' <summary>
    ''' 中継ユニットの改ページマーカーを格納するプロパティ
    ''' </summary>
    Public Property PageBreakMarker() As Boolean
        Get
            Return _baseSetting.PageBreakMarker
        End Get
        Set(value As Boolean)
            _baseSetting.PageBreakMarker = value
        End Set
    End Property

    ''' <summary>
    ''' 能力表名称取得
    ''' </summary>
    Public ReadOnly Property CapacityName() As String Implements IUnit.CapacityName
        Get
            ' Looks up the joint model by CapacityNo; a number with no catalogue entry gives an
            ' empty name.
            Dim model As Midarel.Entity.JointModel = _equipment.GetJointModel(CapacityNo)
            If model Is Nothing Then
                Return String.Empty
            End If
            Return model.Name
        End Get
    End Property

    ''' <summary>
    ''' 馬力名称取得（0固定)
    ''' </summary>
    Private ReadOnly Property HorsePower() As Double Implements IUnit.HorsePower
        Get
            ' Through IUnit this gives 0, so a joint inside a branch adds nothing to
            ' GetBranchHorsepower's sum.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 定格状態(温度)による中継ユニット外形図を取得
    ''' </summary>
    Default Public ReadOnly Property ImageFile(ByVal format As ImageFormat) As String Implements IUnit.ImageFile
        Get
            ' An unknown CapacityNo gives an empty path; the Metafile format picks the model's
            ' metafile, and any other format gives its Image value.
            Dim model As Midarel.Entity.JointModel = _equipment.GetJointModel(CapacityNo)
            If model Is Nothing Then
                Return String.Empty
            ElseIf format = ImageFormat.Metafile Then
                Return model.Metafile
            Else
                Return model.Image
            End If
        End Get
    End Property

#End Region

#Region "Functions"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="baseSetting">機器設定情報</param>
    Public Sub New(ByVal baseSetting As Midarel.Entity.JointSetting, _
                   ByVal settings As Midarel.Entity.Settings, _
                   ByVal equipment As Midarel.Entity.EquipmentEntity)
        ' Stores the references unchecked; the map lookups below are built from _settings and
        ' _equipment, and HasLongPipe starts False because it is not taken from the setting.
        _baseSetting = baseSetting
        _settings = settings
        _equipment = equipment
    End Sub

    ''' <summary>
    ''' 1本の枝管で最大馬力を超過しているか取得するメソッド
    ''' </summary>
    Public Function GetExceedHorsepowerEachBranch(ByVal map As MapRepository) As Double
        ' TryCast yields Nothing when the top parent is not an OutdoorDetails, and the next
        ' statement reads its members, so this check needs an outdoor unit at the top of the tree.
        Dim outdoor As OutdoorDetails = TryCast(map.GetTopParent(Me), OutdoorDetails)
        ' The per-branch limit depends only on the outdoor unit's UnitType, its IsConnectedPmv
        ' flag and its horsepower.
        Dim maxHorsePowerEachBranch As Double = _
            (New Manager.AllowableManager).GetHorsepowerHeaderBranchMaximum( _
                outdoor.UnitType, _
                outdoor.IsConnectedPmv, _
                outdoor.HorsePower)

        ' Stops at the first branch over the limit and returns only that branch's excess. With a
        ' limit of 10 and branches of 8, 12 and 15, the result is 2, not 5.
        For branchNo As Integer = 0 To Branch - 1
            Dim eachBranchHorsePower As Double = GetBranchHorsepower(branchNo, map)
            If eachBranchHorsePower > maxHorsePowerEachBranch Then
                Return eachBranchHorsePower - maxHorsePowerEachBranch
            End If
        Next

        ' 0 means no branch exceeded the limit, including when Branch is 0.
        Return 0
    End Function

    ''' <summary>
    ''' 1本の枝管で最大容量を超過しているか取得するメソッド
    ''' </summary>
    Public Function GetExceedCapacityEachBranch(ByVal map As MapRepository) As Double
        ' Same outdoor lookup and precondition as the horsepower check, but the limit comes from
        ' the capacity table.
        Dim outdoor As OutdoorDetails = TryCast(map.GetTopParent(Me), OutdoorDetails)
        Dim maxCapacityEachBranch As Double = _
            (New Manager.AllowableManager).GetCapacityHeaderBranchMaximum( _
                outdoor.UnitType, _
                outdoor.IsConnectedPmv, _
                outdoor.HorsePower)

        For branchNo As Integer = 0 To Branch - 1
            ' Each branch is measured by cooling capacity only.
            Dim eachBranchCapacity As Double = GetBranchCapacity(branchNo, map, Function(c) c.CoolingCapacity)
            If eachBranchCapacity > maxCapacityEachBranch Then
                Return eachBranchCapacity - maxCapacityEachBranch
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' 指定した枝の馬力を取得するメソッド
    ''' </summary>
    ''' <param name="childIndex">枝番</param>
    ''' <param name="map">マップ</param>
    Public Function GetBranchHorsepower(ByVal childIndex As Integer, _
                                        ByVal map As MapRepository) As Double
        ' Scans the direct children for the first one whose ChildIndex equals the branch number. A
        ' branch with no child gives 0, and a later child with the same index is ignored.
        For Each child As IUnit In map.GetChildren(Me, False)
            If child.ChildIndex = childIndex Then
                ' HorsePower is read through IUnit, both for the branch child and for each unit
                ' that map.GetChildren returns under it with the flag True. FS and joint units
                ' return 0, so only units with their own horsepower add to the sum. For example,
                ' indoor units of 2 and 1.5 under a joint child give 3.5.
                Dim result As Double = child.HorsePower
                For Each grandchild As IUnit In map.GetChildren(child, True)
                    result += grandchild.HorsePower
                Next
                Return result
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 指定した枝の能力を取得するメソッド
    ''' </summary>
    ''' <param name="childIndex">枝番</param>
    ''' <param name="map">マップ</param>
    Public Function GetBranchCapacity(ByVal childIndex As Integer, _
                                      ByVal map As MapRepository, _
                                      ByVal capacityMethod As Func(Of ICapable, Double)) As Double
        ' Same branch search as GetBranchHorsepower, but only units that implement ICapable
        ' contribute, and capacityMethod chooses which figure is summed.
        For Each child As IUnit In map.GetChildren(Me, False)
            If child.ChildIndex = childIndex Then
                Dim result As Double = 0
                ' The branch child itself counts only if it is ICapable.
                Dim c As ICapable = TryCast(child, ICapable)
                If c IsNot Nothing Then
                    result += capacityMethod(c)
                End If
                ' Each unit under the branch child adds capacityMethod's value when it is
                ' ICapable; the others add 0.
                For Each grandchild As IUnit In map.GetChildren(child, True)
                    Dim ca As ICapable = TryCast(grandchild, ICapable)
                    If ca IsNot Nothing Then
                        result += capacityMethod(ca)
                    End If
                Next
                Return result
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' 各枝に接続している馬力の総和を求める
    ''' </summary>
    Public Function GetConnectedHorsepower(ByVal map As MapRepository) As Double
        Dim result As Double = 0
        ' Adds GetBranchHorsepower for branches 0 to Branch - 1; each call rescans the children,
        ' so the work grows with Branch times the number of children.
        For branchNo As Integer = 0 To Branch - 1
            result += GetBranchHorsepower(branchNo, map)
        Next
        Return result
    End Function

    ''' <summary>
    ''' 各枝に接続している容量の総和を求める
    ''' </summary>
    Public Function GetConnectedCoolingCapacity(ByVal map As MapRepository) As Double
        Dim result As Double = 0
        For branchNo As Integer = 0 To Branch - 1
            ' Same summing pattern as GetConnectedHorsepower, applied to cooling capacity through
            ' GetBranchCapacity.
            result += GetBranchCapacity(branchNo, map, Function(c) c.CoolingCapacity)
        Next
        Return result
    End Function

    ''' <summary>
    ''' 各枝に接続している容量の総和を求める
    ''' </summary>
    Public Function GetConnectedHeatingCapacity(ByVal map As MapRepository) As Double
        Dim result As Double = 0
        For branchNo As Integer = 0 To Branch - 1
            ' Identical loop, summing heating capacity instead.
            result += GetBranchCapacity(branchNo, map, Function(c) c.HeatingCapacity)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Headerに接続可能な馬力数を超えるか取得するメソッド
    ''' </summary>
    Public Function IsExceededConnectableHorsepower(ByVal map As MapRepository) As Boolean
        ' Like the per-branch checks, this needs an OutdoorDetails at the top of the tree; the
        ' total horsepower over all branches is judged against that unit's type, IsConnectedPmv
        ' flag, phase system and horsepower.
        Dim outdoor As OutdoorDetails = TryCast(map.GetTopParent(Me), OutdoorDetails)
        Dim allowable As Manager.AllowableManager = New Manager.AllowableManager
        Return allowable.IsExceedHeaderConnectableHorsepower(outdoor.UnitType, _
                                                             outdoor.IsConnectedPmv, _
                                                             outdoor.PhaseSystem, _
                                                             outdoor.HorsePower, _
                                                             GetConnectedHorsepower(map))
    End Function

    ''' <summary>
    ''' Headerに接続可能な容量を超えるか取得するメソッド
    ''' </summary>
    Public Function IsExceededConnectableCapacity(ByVal map As MapRepository) As Boolean
        Dim outdoor As OutdoorDetails = TryCast(map.GetTopParent(Me), OutdoorDetails)
        ' For a PYD outdoor unit the capacity limit is never applied; the result is False without
        ' consulting AllowableManager.
        If outdoor.UnitType = UnitTypes.PYD Then
            Return False
        End If
        Dim allowable As Manager.AllowableManager = New Manager.AllowableManager
        ' Passes the summed cooling capacity, so heating capacity plays no part in this limit.
        Return allowable.IsExceedHeaderConnectableCapacity(outdoor.UnitType, _
                                                           outdoor.IsConnectedPmv, _
                                                           outdoor.PhaseSystem, _
                                                           outdoor.HorsePower, _
                                                           GetConnectedCoolingCapacity(map))
    End Function

    ''' <summary>
    ''' 分岐数を取得するメソッド
    ''' </summary>
    Public Function GetPipeCount() As Integer Implements IUnit.GetPipeCount
        ' Finds the outdoor setting by the number this joint is drawn against, not by walking the
        ' map.
        Dim os As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(_baseSetting.DrawOutdoorUnitNo)
        ' Three pipes only when that outdoor setting exists, its UnitType reports IsFlex, and no
        ' FS unit is found above this joint. For example, a joint under an FS unit on a flex
        ' system gets 2.
        If os IsNot Nothing AndAlso os.UnitType.IsFlex AndAlso Not IsFollowerOfFSUnit() Then
            Return 3
        End If
        ' Two pipes covers a missing outdoor setting, a non-flex type, or an FS unit above this
        ' joint.
        Return 2
    End Function

    ''' <summary>
    ''' 受け流しを含む三本出の分岐を持つかどうかを取得する
    ''' </summary>
    Public Function HasDischargePipe() As Boolean Implements IUnit.HasDischargePipe
        Return GetPipeCount() = 3
    End Function

    ''' <summary>
    ''' 親がFSユニットかどうか
    ''' </summary>
    Private Function IsParentOfFSUnit() As Boolean
        Dim map As MapRepository = New MapRepository(_settings, _equipment)
        ' Scans what map.GetChildren returns with the flag True and answers True at the first FS
        ' unit found.
        For Each child As IUnit In map.GetChildren(Me, True)
            If child.UnitDataType = DataType.FSUnit Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 子FSユニットかどうか
    ''' </summary>
    Private Function IsFollowerOfFSUnit() As Boolean
        ' True whenever the map finds an FS unit among this joint's parents.
        Return GetConnectedParentFSUnit() IsNot Nothing
    End Function

    ''' <summary>
    ''' 自身に接続するFSユニットを返す
    ''' </summary>
    Private Function GetConnectedParentFSUnit() As FSUnitDetails
        Dim map As MapRepository = New MapRepository(_settings, _equipment)
        ' DirectCast passes Nothing through unchanged; a unit returned with type FSUnit must be an
        ' FSUnitDetails, or the cast throws.
        Return DirectCast(map.GetParentTypeEquality(Me, DataType.FSUnit), FSUnitDetails)
    End Function

    ''' <summary>
    ''' 中継ユニットが描画上「長配管」を持っているか取得するプロパティ
    ''' </summary>
    Public Property HasLongPipe() As Boolean Implements IUnit.HasLongPipe
        Get
            ' Held in this instance rather than in the setting, so a new JointDetails built from
            ' the same setting starts with False.
            Return _HasLongPipe
        End Get
        Set(value As Boolean)
            _HasLongPipe = value
        End Set
    End Property

    ''' <summary>
    ''' 先頭ユニットになれるか判定取得するプロパティ
    ''' </summary>
    ''' <remarks>中継ユニットは常に先頭機器になれる。</remarks>
    Public ReadOnly Property CanBecomeFirst() As Boolean Implements IUnit.CanBecomeFirst
        Get
            ' Fixed True, unlike FSUnitDetails, where the answer depends on the support type and
            ' the children.
            Return True
        End Get
    End Property

#End Region


End Class
End Namespace
