Imports Midarel.St.Extensions

Namespace Entity
''' <summary>
''' 室外機の詳細を表すエンティティオブジェクトです。
''' </summary>
Public Class OutdoorDetails
    Implements IUnit

#Region "[フィールド]"

    ''' <summary>
    ''' 室外設定エンティティオブジェクト。
    ''' </summary>
    Private _baseSetting As Midarel.Entity.OutdoorSetting

    ''' <summary>
    ''' 全体設定を表すエンティティオブジェクト。
    ''' </summary>
    Private _settings As Midarel.Entity.Settings

    ''' <summary>
    ''' 機器情報集合体を表すオブジェクト。
    ''' </summary>
    Private _equipment As Midarel.Entity.EquipmentEntity

    ''' <summary>
    ''' 単位管理クラスインスタンス。
    ''' </summary>
    Private _unitManager As Manager.UnitManager

    ''' <summary>
    ''' キャッシュ。
    ''' </summary>
    Private _distrustUnitType As UnitTypes = CType(Nothing, UnitTypes)

    ''' <summary>
    ''' キャッシュ。
    ''' </summary>
    Private _distrustHeight As Double = Nothing

#End Region

#Region "[コンストラクタ]"

    ''' <summary>
    ''' <see cref="Midarel.St.Entity.OutdoorDetails"/>クラスのインスタンスを作成します。
    ''' </summary>
    ''' <param name="baseSetting">ユニット設定を持つエンティティオブジェクト。</param>
    ''' <param name="settings">全体制御を持つエンティティオブジェクト。</param>
    ''' <param name="equipment">機器情報。</param>
    Public Sub New(baseSetting As Midarel.Entity.OutdoorSetting, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
        ' Passes the shared UnitManager.Instance, so callers that give no manager use the
        ' process-wide tables; the four-argument overload does the subscription reconciliation.
        Me.New(baseSetting, settings, equipment, Manager.UnitManager.Instance)
    End Sub

    ''' <summary>
    ''' <see cref="Midarel.St.Entity.OutdoorDetails"/>クラスのインスタンスを作成します。
    ''' </summary>
    ''' <param name="baseSetting">ユニット設定を持つエンティティオブジェクト。</param>
    ''' <param name="settings">全体制御を持つエンティティオブジェクト。</param>
    ''' <param name="equipment">機器情報。</param>
    ''' <param name="unitManager">単位変換を行うインスタンスを指定します。</param>
    ''' <remarks>与えられた接続台数から、実際に存在する設定を購読します。</remarks>
    Public Sub New(baseSetting As Midarel.Entity.OutdoorSetting, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, unitManager As Manager.UnitManager)
        ' The fields are assigned before the loop below because ConnectIndoor and DisconnectIndoor
        ' read them through ConnectedIndoorNo, No and _settings.
        _baseSetting = baseSetting
        _settings = settings
        _equipment = equipment

        ' The manager serves the table lookups in MaxConnection, MinSelection, MaxSelection, the
        ' conditional and nominal capacities and the main pipe sizes.
        _unitManager = unitManager

        '' 購読.
        For Each indoor As Midarel.Entity.IndoorSetting In _settings.ZoneSetting.Children
            ' Example with No 3: an unlisted indoor with OutdoorUnitNo 3 is connected, a listed
            ' indoor with OutdoorUnitNo 5 is disconnected, and a listed indoor with OutdoorUnitNo
            ' 3 is untouched.
            If _baseSetting.No = indoor.OutdoorUnitNo AndAlso
                    Not _baseSetting.ConnectedIndoor.Contains(indoor.No) Then
                '' 指定親IF-No が自身なのに購読情報が無い場合.
                '' 購読.
                Me.ConnectIndoor(indoor)
            ElseIf _baseSetting.No <> indoor.OutdoorUnitNo AndAlso
                    _baseSetting.ConnectedIndoor.Contains(indoor.No) Then
                '' 指定親IF-No が自身でないのに購読情報に含まれている場合.
                '' 購読解除.
                Me.DisconnectIndoor(indoor)
            End If
        Next indoor
    End Sub

#End Region

#Region "[プロパティ]"

#Region "IUnit"

#Region "基本情報"

    ''' <summary>
    ''' ユニット番号.
    ''' </summary>
    Public Property No As Integer Implements IUnit.No
        Get
            Return _baseSetting.No
        End Get
        Set(value As Integer)
            _baseSetting.No = value
        End Set
    End Property

    ''' <summary>
    ''' ユニット名称.
    ''' </summary>
    Public Property Name As String Implements IUnit.Name
        Get
            Return _baseSetting.UnitName
        End Get
        Set(value As String)
            _baseSetting.UnitName = value
        End Set
    End Property

    ''' <summary>
    ''' ユニット種別.
    ''' </summary>
    Public ReadOnly Property UnitDataType As St.DataType Implements IUnit.UnitDataType
        Get
            ' Constant Outdoor; code such as IsConnectedHeaderToFirstBranch compares UnitDataType
            ' to tell unit kinds apart without type checks.
            Return DataType.Outdoor
        End Get
    End Property

    ''' <summary>
    ''' 機器容量種類 または 組合せ値として使用している組合せモデル名.
    ''' </summary>
    ''' <remarks>機器情報データのOPTIONSETNAMEに相当.</remarks>
    Public Property CapacityAuto As Boolean Implements IUnit.CapacityAuto
        Get
            ' When True, IsConnectingCapacity chooses CapacityNo from the candidates instead of
            ' only validating the stored one. UpdateMaxSelectionRate then bounds the existing rate
            ' instead of overwriting it, and CanAttemptConnect skips the count limit.
            Return _baseSetting.CapacityAuto
        End Get
        Set(value As Boolean)
            _baseSetting.CapacityAuto = value
        End Set
    End Property

    ''' <summary>
    ''' 機器容量選択の結果. 
    ''' <para>単一の場合は候補リストインデックス、組み合わせの場合は組み合わせ群無いの単一モデルを示す.</para>
    ''' </summary>
    ''' <remarks>コンテナの配列インデックスを示す.</remarks>
    Public Property CapacityNo As Integer Implements IUnit.CapacityNo
        Get
            ' CapacityNo is paired with UnitType in every catalogue lookup below, so changing it
            ' changes all capacity-based values at once.
            Return _baseSetting.CapacityNo
        End Get
        Set(value As Integer)
            _baseSetting.CapacityNo = value
        End Set
    End Property

    ''' <summary>
    ''' 容量の組み合わせ.
    ''' </summary>
    Public ReadOnly Property Capacity As Midarel.Entity.OutdoorCapacity
        Get
            '' ユニット種別、機器容量種類 および 組合せ値より機器容量情報を取得
            Return _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
        End Get
    End Property

    ''' <summary>
    ''' 機器選定の優先順位設定有無.
    ''' </summary>
    ''' <remarks>True = ON、False = OFF.</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    Public Property PrioritySet As Boolean
        Get
            ' Read by GetCapacityNoByPriority and GetCapacityAsFarAsRequestable: True moves the
            ' choice toward the highest SetLevel among capacities of the same horsepower, False
            ' toward the lowest.
            Return _baseSetting.PrioritySet
        End Get
        Set(value As Boolean)
            _baseSetting.PrioritySet = value
        End Set
    End Property

    ''' <summary>
    ''' 単相電源の機種を優先選定するか.
    ''' </summary>
    Public Property PrioritySinglePhaseSelection As Boolean
        Get
            '' 外部の機種優先設定にSinglePhaseSelectionの登録があればtrue.
            Return _baseSetting.PriorityKeys.Contains("SinglePhaseSelection")
        End Get
        Set(value As Boolean)
            '' 設定値が異なる場合のみ設定. このプロパティにおいて外部の機種優先設定項目をこまめにいじるのが困難であるため.
            '' PriorityKeys内の設定を書き換え（true -> false)の時は, 外部の機種優先設定解除
            If value AndAlso Not _baseSetting.PriorityKeys.Contains("SinglePhaseSelection") Then
                '' ON.
                _baseSetting.PriorityKeys.Add("SinglePhaseSelection")
            ElseIf Not value AndAlso _baseSetting.PriorityKeys.Contains("SinglePhaseSelection") Then
                '' OFF.
                _baseSetting.PriorityKeys.Remove("SinglePhaseSelection")
            End If
        End Set
    End Property

    ''' <summary>
    ''' タイ製の機種を優先選定するか.
    ''' </summary>
    Public Property PriorityThailand As Boolean
        Get
            '' 外部の機種優先設定にThailandの登録があればtrue.
            Return _baseSetting.PriorityKeys.Contains("Thailand")
        End Get
        Set(value As Boolean)
            '' 設定値が異なる場合のみ設定. このプロパティにおいて外部の機種優先設定項目をこまめにいじるのが困難であるため.
            '' PriorityKeys内の設定を書き換え（true -> false)の時は, 外部の機種優先設定解除
            If value AndAlso Not _baseSetting.PriorityKeys.Contains("Thailand") Then
                '' ON.
                _baseSetting.PriorityKeys.Add("Thailand")
            ElseIf Not value AndAlso _baseSetting.PriorityKeys.Contains("Thailand") Then
                '' OFF.
                _baseSetting.PriorityKeys.Remove("Thailand")
            End If
        End Set
    End Property

    ''' <summary>
    ''' 高加熱モードを選択するかどうか.
    ''' </summary>
    Public Property UseHighHeatingMode As Boolean
        Get
            ' Passed to the heating temperature ratio, so toggling it changes
            ' ReviseHeatingCapacity, the heating checks in CheckCapacity and GetHeatingSlc.
            Return _baseSetting.UseHighHeatingMode
        End Get
        Set(value As Boolean)
            _baseSetting.UseHighHeatingMode = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' 実管長(FT).
    ''' </summary>
    ''' <remarks>派生クラスとの関連によりパブリックメンバとして定義.</remarks>
    Public Overridable Property ActualPipeLength As Double Implements IUnit.ActualPipeLength
        Get
            ' This unit's own main pipe length, held apart from the branch lengths of the
            ' connected indoor units.
            Return _baseSetting.ActualMainPipeLength
        End Get
        Set(value As Double)
            _baseSetting.ActualMainPipeLength = value
        End Set
    End Property

    ''' <summary>
    ''' 相当管長(FT).
    ''' </summary>
    Public Property EquivalentPipeLength As Double Implements IUnit.EquivalentPipeLength
        Get
            ' Added in GetEquivalentLengthForRevise when the connected indoor maximum is positive,
            ' so it feeds both piping correction ratios.
            Return _baseSetting.EquivalentMainPipeLength
        End Get
        Set(value As Double)
            _baseSetting.EquivalentMainPipeLength = value
        End Set
    End Property

#Region "BM-JOINT関連"

    ''' <summary>
    ''' ユニット種別.
    ''' </summary>
    ''' <remarks>ユニット種別の一括変更コマンド実装の為に追加(2012/12/19)</remarks>
    Public Property UnitType As UnitTypes
        Get
            ' Every catalogue lookup pairs UnitType with CapacityNo, so changing the type changes
            ' which entry the stored number points at. The DistrustHeight cache is refreshed on
            ' its next read.
            Return _baseSetting.UnitType
        End Get
        Set(value As UnitTypes)
            _baseSetting.UnitType = value
        End Set
    End Property

    ''' <summary>
    ''' 図面キー情報.
    ''' </summary>
    Public Property DrawKey As String Implements IUnit.DrawKey
        Get
            Return _baseSetting.DrawKey
        End Get
        Set(value As String)
            _baseSetting.DrawKey = value
        End Set
    End Property

    ''' <summary>
    ''' 図面の親機器キー情報.
    ''' </summary>
    Public Property DrawParentKey As String Implements IUnit.DrawParentKey
        Get
            Return _baseSetting.DrawParentKey
        End Get
        Set(value As String)
            _baseSetting.DrawParentKey = value
        End Set
    End Property

    ''' <summary>
    ''' 配置の列情報.
    ''' </summary>
    Public Property Column As Integer Implements IUnit.Column
        Get
            Return _baseSetting.Column
        End Get
        Set(value As Integer)
            _baseSetting.Column = value
        End Set
    End Property

    ''' <summary>
    ''' 配置の行情報.
    ''' </summary>
    Public Property Row As Integer Implements IUnit.Row
        Get
            Return _baseSetting.Row
        End Get
        Set(value As Integer)
            _baseSetting.Row = value
        End Set
    End Property

    ''' <summary>
    ''' 配置の列情報オフセット値.
    ''' </summary>
    Public ReadOnly Property OffsetColumn As Integer Implements IUnit.OffsetColumn
        Get
            ' Always 0 for an outdoor unit; no column offset applies to it in the layout.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' その親要素内部での子要素の位置関連付.
    ''' </summary>
    Public Property ChildIndex As Integer Implements IUnit.ChildIndex
        Get
            Return _baseSetting.ChildIndex
        End Get
        Set(value As Integer)
            _baseSetting.ChildIndex = value
        End Set
    End Property

    ''' <summary>
    ''' 図面上の接続対象室外機.
    ''' </summary>
    Public Property DrawOutdoorUnitNo As Integer Implements IUnit.DrawOutdoorUnitNo
        Get
            Return _baseSetting.DrawOutdoorUnitNo
        End Get
        Set(value As Integer)
            _baseSetting.DrawOutdoorUnitNo = value
        End Set
    End Property

    ''' <summary>
    ''' 分岐指定.
    ''' </summary>
    Public Property Branch As Integer Implements IUnit.Branch
        Get
            Return _baseSetting.Branch
        End Get
        Set(value As Integer)
            _baseSetting.Branch = value
        End Set
    End Property

    ''' <summary>
    ''' 冷媒No.
    ''' </summary>
    Public Property RefrigerantNo As String
        Get
            Return _baseSetting.RefrigerantNo
        End Get
        Set(value As String)
            _baseSetting.RefrigerantNo = value
        End Set
    End Property

    ''' <summary>
    ''' 最大選定率(%).
    ''' </summary>
    ''' <value>最大選定率(%).</value>
    ''' <returns>最大選定率(%).</returns>
    Public Property MaxSelectionRate As Integer
        Get
            ' The percentage used by ApplyRate and by the SLC methods; UpdateSelectedCapacity
            ' rewrites it through UpdateMaxSelectionRate before each check.
            Return _baseSetting.MaxSelectionRate
        End Get
        Set(value As Integer)
            _baseSetting.MaxSelectionRate = value
        End Set
    End Property

    ''' <summary>
    ''' 最大選定率(%).
    ''' </summary>
    Public ReadOnly Property MaxSelectionRatePercent As String
        Get
            ' Formats the integer rate with a trailing percent sign, e.g. 120 gives "120%".
            Return String.Format("{0}%", MaxSelectionRate)
        End Get
    End Property

    ''' <summary>
    ''' 温水熱源同時か否か.
    ''' </summary>
    Public Property HotWaterSimultaneity As Boolean
        Get
            ' Combined with IsConnectedHotWaterModule in GetHotWaterOperationState.
            Return _baseSetting.HotWaterSimultaneity
        End Get
        Set(value As Boolean)
            _baseSetting.HotWaterSimultaneity = value
        End Set
    End Property

    ''' <summary>
    ''' 室内機選定方法.
    ''' </summary>
    Public ReadOnly Property IndoorSelectionMode As Midarel.IndoorSelectionMode
        Get
            ' Read-only here. IsConnectableIndoorModel, RefrigerantCoefficient, the candidate
            ' lookup and the fallback choice in GetCapacityAsFarAsRequestable all branch on this
            ' mode.
            Return _baseSetting.IndoorSelectionMode
        End Get
    End Property

    ''' <summary>
    ''' 熱量算定条件(冷房湿球
    ''' <para>関連する他の項目との整合性保持を目的として自動調整する機能を持つ.</para>
    ''' </summary>
    ''' <remarks>2013/01/24現在、条件変更により自動調整されるのは室外機のみ.</remarks>
    Public ReadOnly Property CoolingWetForFAIntake As Double
        Get
            Return _baseSetting.CoolingWetForFAIntake.Value
        End Get
    End Property

    ''' <summary>
    ''' 熱量算定条件(暖房乾球
    ''' <para>関連する他の項目との整合性保持を目的として自動調整する機能を持つ.</para>
    ''' </summary>
    ''' <remarks>2013/01/24現在、条件変更により自動調整されるのは室外機のみ.</remarks>
    Public ReadOnly Property HeatingDryForFAIntake As Double
        Get
            Return _baseSetting.HeatingDryForFAIntake.Value
        End Get
    End Property

    ''' <summary>
    ''' 配線方式.
    ''' </summary>
    Public Property WiringSystem As String
        Get
            Return _baseSetting.WiringSystem
        End Get
        Set(value As String)
            _baseSetting.WiringSystem = value
        End Set
    End Property

    ''' <summary>
    ''' 接続されている室内機の高さによる位置関係.
    ''' </summary>
    Public ReadOnly Property OutdoorUnitPosition As Integer
        Get
            ' The unit's position relative to its indoor units is derived from their HeightDiff
            ' values alone. The height helpers below receive this result, and the IsDistrust
            ' checks act only when it is UnitPosition.Upper.
            Return OutdoorDetailsHelper.GetOutdoorUnitPosition(ConnectedIndoorSetting.Select(Function(indoor) indoor.HeightDiff))
        End Get
    End Property

    ''' <summary>
    ''' 電源(相,V,Hz).
    ''' 各中間エンティティ(指定値等)の参照元にするため, プロパティ自体の型を使用してプロパティを定義.
    ''' </summary>
    Public Property PowerSupply As Integer
        Get
            Return _baseSetting.PowerSupply
        End Get
        Set(value As Integer)
            _baseSetting.PowerSupply = value
        End Set
    End Property

    ''' <summary>
    ''' 接続率(%).
    ''' </summary>
    Public ReadOnly Property ConnectedRate As Integer
        Get
            ' HorsePower is 0 when the catalogue has no entry for UnitType and CapacityNo, so the
            ' rate is reported as 0 instead of being divided.
            If HorsePower = 0.0 Then
                '' 容量種類が確定してない場合は常に0.0%として扱う.
                Return 0
            End If
            ' CInt rounds halves to even: 100 * 6.25 / 10 = 62.5 becomes 62, while 100 * 7.5 / 10
            ' = 75 stays 75.
            Dim rate = Function(connected As Double, total As Double) CInt(100 * connected / total)
            ' With the horsepower check, the rate is the selection horsepower total over this
            ' unit's horsepower. Otherwise it is the selection cooling total over the integer
            ' capacity rank. Example: 12 HP connected to a 10 HP unit gives 120.
            If _settings.OptionSetting.Specify.HorsepowerCheck Then
                '' モーダル馬力値.
                Return rate(ConnectedTotalSelectedHp, HorsePower)
            Else
                '' 能力区分.
                Return rate(ConnectedTotalSelectionCoolingCapacity, CapacityRank)
            End If
        End Get
    End Property

    ''' <summary>
    ''' 接続率(%).(HWM除外)
    ''' </summary>
    Public ReadOnly Property ConnectedRateExcludeHwm As Integer
        Get
            ' Same as ConnectedRate except that hot water modules are left out of the numerator;
            ' the denominator is unchanged.
            If HorsePower = 0.0 Then
                '' 容量種類が確定してない場合は常に0.0%として扱う.
                Return 0
            End If
            Dim rate = Function(connected As Double, total As Double) CInt(100 * connected / total)
            If _settings.OptionSetting.Specify.HorsepowerCheck Then
                '' モーダル馬力値.
                Return rate(ConnectedTotalSelectedHpExcludeHwm, HorsePower)
            Else
                '' 能力区分.
                Return rate(ConnectedTotalSelectionCoolingCapacityExcludeHwm, CapacityRank)
            End If
        End Get
    End Property

    ''' <summary>
    ''' 接続率[%]
    ''' </summary>
    Public ReadOnly Property ConnectedRatePercent As String
        Get
            ' Formats ConnectedRate, not the rate that excludes hot water modules.
            Return String.Format("{0}%", ConnectedRate)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機一覧.
    ''' </summary>
    Public ReadOnly Property ConnectedIndoorNo As List(Of Integer)
        Get
            ' Returns the setting's own list. ConnectIndoor and DisconnectIndoor add to and remove
            ' from it directly, and every connected total starts from these numbers.
            Return _baseSetting.ConnectedIndoor
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機エンティティオブジェクト一覧.
    ''' </summary>
    Public ReadOnly Property ConnectedIndoorSetting As IEnumerable(Of Midarel.Entity.IndoorSetting)
        Get
            ' A new list is built on each access, so callers can disconnect units while iterating
            ' the result. Numbers that no longer resolve in the zone are skipped, so the count can
            ' be lower than ConnectedIndoorNo.Count.
            Dim units = New List(Of Midarel.Entity.IndoorSetting)()
            For Each indoorNo As Integer In Me.ConnectedIndoorNo
                Dim indoor = _settings.ZoneSetting.GetIndoorSetting(indoorNo)
                If Not indoor Is Nothing Then
                    units.Add(indoor)
                End If
            Next indoorNo
            Return units
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機オブジェクト一覧.
    ''' </summary>
    Public ReadOnly Property ConnectedIndoorDetails As IEnumerable(Of IndoorDetails)
        Get
            ' Also rebuilt on each access, with a fresh IndoorDetails per resolved setting; each
            ' Connected total below repeats this lookup, so reading several totals repeats the
            ' work.
            Dim units = New List(Of IndoorDetails)()
            For Each indoorNo As Integer In Me.ConnectedIndoorNo
                Dim indoor = _settings.ZoneSetting.GetIndoorSetting(indoorNo)
                If Not indoor Is Nothing Then
                    units.Add(New IndoorDetails(indoor, _settings, _equipment))
                End If
            Next indoorNo
            Return units
        End Get
    End Property

    ''' <summary>
    ''' 接続している外気処理ユニットのユニット番号一覧.
    ''' </summary>
    Public ReadOnly Property ConnectedFreshAir As List(Of Integer)
        Get
            ' Picks connected units of model type DummyAe200, the type that IsConnectedFreshAir
            ' and TryGetConnectFreshAirHP treat as fresh air units.
            Dim dummyNos As New List(Of Integer)()
            For Each indoor As Midarel.Entity.IndoorSetting In ConnectedIndoorSetting()
                If indoor.ModelType = ModelTypes.DummyAe200 Then
                    dummyNos.Add(indoor.No)
                End If
            Next indoor
            Return dummyNos
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機馬力を累積して返す.
    ''' <para>単位は(HP).</para>
    ''' <para>例) 1t=1.0[HP]として扱う.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedTotalHp As Double
        Get
            ' Sums IndoorDetails.HorsePower of the resolved units, 0 with none;
            ' HasConnectedOneByOneError compares this total with the outdoor horsepower.
            Dim sum As Double = 0.0
            For Each indoor As IndoorDetails In Me.ConnectedIndoorDetails
                sum += indoor.HorsePower
            Next indoor
            Return sum
        End Get
    End Property

#End Region

#Region "IOutdoor"

    ''' <summary>
    ''' 接続している室内機馬力を累積して返す.
    ''' <para>単位は(HP).</para>
    ''' </summary>
    Private ReadOnly Property ConnectedTotalSelectedHp As Double
        Get
            ' Sums SelectionHorsepower rather than HorsePower; CheckCapacity and ConnectedRate
            ' compare this value with the outdoor rating.
            Return Me.ConnectedIndoorDetails.Sum(Function(indoor As IndoorDetails) indoor.SelectionHorsepower)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機馬力を累積して返す.
    ''' <para>単位は(HP).</para>
    ''' </summary>
    Private ReadOnly Property ConnectedTotalSelectedHpExcludeHwm As Double
        Get
            ' Hot water modules are filtered out before summing; ConnectedRateExcludeHwm uses this
            ' total.
            Return Me.ConnectedIndoorDetails.Where(Function(indoor As IndoorDetails) indoor.ModelType <> ModelTypes.HotWaterModule).Sum(Function(indoor As IndoorDetails) indoor.SelectionHorsepower)
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットの冷房能力合計.
    ''' <para>※補正を加える前の値を合計する.</para>
    ''' <para>単位は(kW)で返す.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedTotalCoolingCapacity As Double
        Get
            ' Sums the indoor CoolingCapacity before correction. CoolingDiversity and the cooling
            ' connecting-capacity ratio use it, and so does GetCoolingSlc when building diversity
            ' is off.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.CoolingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 表示用。接続している顕熱の合計値を取得します。
    ''' </summary>
    ''' <value>接続している顕熱の合計値。</value>
    ''' <returns>接続している顕熱の合計値。
    ''' </returns>
    Public ReadOnly Property ConnectedTotalSensibleCapacity As Double
        Get
            ' Display total of each connected indoor's SensibleCapacity, 0 when nothing is
            ' connected.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In Me.ConnectedIndoorDetails
                sum += indoor.SensibleCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットの暖房能力合計.
    ''' <para>※補正を加える前の値を合計する.</para>
    ''' <para>単位は(kW)で返す.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedTotalHeatingCapacity As Double
        Get
            ' Heating counterpart of the uncorrected cooling total, feeding HeatingDiversity, the
            ' heating connecting-capacity ratio and GetHeatingSlc.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.HeatingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットに於ける冷房選定対象能力の合計. ※選定対象外のものは含まれない.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalSelectionCoolingCapacity As Double
        Get
            ' When the horsepower check is off, CheckCapacity compares this selection total with
            ' the usable cooling capacity scaled by MaxSelectionRate.
            Return Me.ConnectedIndoorDetails.Sum(Function(indoor As IndoorDetails) indoor.SelectionCoolingCapacity)
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットに於ける冷房選定対象能力の合計. ※選定対象外のものは含まれない.
    ''' </summary>
    Private ReadOnly Property ConnectedTotalSelectionCoolingCapacityExcludeHwm As Double
        Get
            ' Excludes hot water modules; used in the capacity-rank branch of
            ' ConnectedRateExcludeHwm.
            Return Me.ConnectedIndoorDetails.Where(Function(indoor As IndoorDetails) indoor.ModelType <> ModelTypes.HotWaterModule).Sum(Function(indoor As IndoorDetails) indoor.SelectionCoolingCapacity)
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットに於ける暖房選定対象能力の合計. ※選定対象外のものは含まれない.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalSelectionHeatingCapacity As Double
        Get
            ' Heating selection total, summed the same way as the cooling one.
            Return Me.ConnectedIndoorDetails.Sum(Function(indoor As IndoorDetails) indoor.SelectionHeatingCapacity)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の能力補正値を累積して返す.
    ''' <para>単位は(kW)で返す.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedTotalReviseCoolingCapacity As Double
        Get
            ' Total of corrected indoor cooling capacities; GetCoolingSlc divides by this total
            ' instead of the uncorrected one when building diversity is on.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.ReviseCoolingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 表示用。接続している顕熱能力補正値の累積値を取得します。
    ''' </summary>
    ''' <value>接続している顕熱能力補正値の累積値。
    ''' </value>
    ''' <returns>接続している顕熱能力補正値の累積値。
    ''' </returns>
    Public ReadOnly Property ConnectedTotalReviseSensibleCapacity As Double
        Get
            ' Display total of corrected sensible capacities, summed like the cooling total.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.ReviseSensibleCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の能力補正値を累積して返す.
    ''' <para>単位は(kW)で返す.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedTotalReviseHeatingCapacity As Double
        Get
            ' Heating counterpart, used by GetHeatingSlc under building diversity.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.ReviseHeatingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している割振能力の冷房値の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalDivideCoolingCapacity As Double
        Get
            ' Total of divided cooling capacities; IndoorReviseSize shows it in brackets after the
            ' corrected total.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.DivideCoolingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している割振能力の暖房値の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalDivideHeatingCapacity As Double
        Get
            ' Heating counterpart, shown by IndoorReviseSize only when heating is output.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.DivideHeatingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している要求冷房能力の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalRequiredCoolingCapacity As Double
        Get
            ' Required cooling total. When building diversity or load sharing is on, CheckCapacity
            ' divides it by GetDiversityRatio and compares the result with the revised cooling
            ' capacity.
            Dim sum = 0.0

            For Each indoor In ConnectedIndoorDetails()
                sum += indoor.RequiredCoolingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 表示用。接続している要求顕熱能力の合計値を取得します。
    ''' </summary>
    ''' <value>接続している要求顕熱能力の合計値。</value>
    ''' <returns>接続している要求顕熱能力合計。</returns>
    Public ReadOnly Property ConnectedTotalRequiredSensibleCapacity As Double
        Get
            Dim sum = 0.0

            For Each indoor In ConnectedIndoorDetails()
                sum += indoor.RequiredSensibleCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している要求暖房能力の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalRequiredHeatingCapacity As Double
        Get
            ' Required heating total, checked against revised heating only for capacities that are
            ' not cooling-only.
            Dim sum = 0.0

            For Each indoor In ConnectedIndoorDetails()
                sum += indoor.RequiredHeatingCapacity
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している能力の冷房値の合計値を返す.
    ''' </summary>
    ''' <remarks>
    ''' 負荷計算部分を分離して実現.
    ''' </remarks>
    Public ReadOnly Property ConnectedTotalCoolingLoad As Double
        Get
            ' Each indoor adds its required capacity when its own CapacityAuto is on and its fixed
            ' capacity otherwise, so one total mixes both kinds. Example: an automatic indoor
            ' requiring 5.0 and a fixed indoor of 7.1 give 12.1.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                If indoor.CapacityAuto Then
                    '' 要求能力合計値を使用する.
                    sum += indoor.RequiredCoolingCapacity
                Else
                    '' 割振能力を使用する.
                    sum += indoor.CoolingCapacity
                End If
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している能力の顕熱値の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalSensibleLoad As Double
        Get
            ' Sensible version of the same mix of required and fixed values.
            Dim sum = 0.0

            For Each indoor In ConnectedIndoorDetails()
                If indoor.CapacityAuto Then
                    '' 要求能力合計値を使用する.
                    sum += indoor.RequiredSensibleCapacity
                Else
                    '' 割振能力を使用する.
                    sum += indoor.SensibleCapacity
                End If
            Next indoor

            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している能力の暖房値の合計値を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalHeatingLoad As Double
        Get
            ' Heating version of the same choice made per indoor.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                If indoor.CapacityAuto Then
                    '' 要求能力合計値を使用する.
                    sum += indoor.RequiredHeatingCapacity
                Else
                    '' 割振能力を使用する.
                    sum += indoor.HeatingCapacity
                End If
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の相当配管長の最大値.
    ''' <para>そのまま代入する.</para>
    ''' <para>上位に表れるべき相当管長の管理だが、独立した実体が存在する訳ではないので、能力計算等に使用する場合にこの計算を行う.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedMaxEquivalentPipeLength As Double
        Get
            ' Under MultiFlexSystem the length comes from this unit's connecting defaults, not
            ' from the indoor units.
            If _settings.SystemSetting.SystemSelection = SystemSelection.MultiFlexSystem Then
                '' ZM-Flex のみ最短分岐点と自身の相当長.
                Return _baseSetting.IndoorConnectingDefaults.PipeToBranch.Equivalent
            Else
                ' Starts at 0, so no connected indoors, or only non-positive lengths, give 0.
                ' GetEquivalentLengthForRevise treats 0 as the signal to skip adding the main and
                ' in-unit lengths.
                Dim max = 0.0
                '' 最長相当長.
                For Each indoor In Me.ConnectedIndoorDetails
                    Dim length = indoor.EquivalentLengthFromFirstBranching
                    If max < length Then
                        max = length
                    End If
                Next indoor
                Return max
            End If
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の高低差最大値(FT).
    ''' <para>接続機器が存在する場合、それらの中から絶対値が最大となるものを返却する.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedMaxHeightDiff As Double
        Get
            ' The helper receives the resolved settings and OutdoorUnitPosition. This result feeds
            ' GetMaxHeightDiffForRevise and the height span used by the selection tables.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiff(ConnectedIndoorSetting, OutdoorUnitPosition)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の高低差最大値(FT). (HWM除外)
    ''' <para>接続機器が存在する場合、それらの中から絶対値が最大となるものを返却する.</para>
    ''' </summary>
    Public ReadOnly Property ConnectedMaxHeightDiffWithoutHWM As Double
        Get
            ' Same helper, over units other than hot water modules.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の高低差最小値(FT).
    ''' </summary>
    Public ReadOnly Property ConnectedMinHeightDiff As Double
        Get
            ' Minimum counterpart. MaxConnection, MinSelection and MaxSelection pass the maximum
            ' minus this minimum as the height span, e.g. 15 and -5 give 20.
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiff(ConnectedIndoorSetting, OutdoorUnitPosition)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の高低差最小値(FT). (HWM除外)
    ''' </summary>
    Public ReadOnly Property ConnectedMinHeightDiffWithoutHWM As Double
        Get
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の最小回路電流を累積して返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalMinimumCircuit As Double
        Get
            ' Sum of indoor MinimumCircuit values, 0 with none connected.
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.MinimumCircuit
            Next indoor
            Return sum
        End Get
    End Property

    ''' <summary>
    ''' 接続している全ユニットの運転電流の合計を返す.
    ''' </summary>
    Public ReadOnly Property ConnectedTotalRunningCurrent As Double
        Get
            Dim sum As Double = 0.0

            For Each indoor As IndoorDetails In ConnectedIndoorDetails()
                sum += indoor.RunningCurrent
            Next indoor
            Return sum
        End Get
    End Property

#End Region

#Region "IUnitConnecting"

    ''' <summary>
    ''' 現在選択されている容量に於ける最大接続台数の取得.
    ''' </summary>
    ''' <remarks>
    ''' ユニット種別と容量の組合せから、能力情報を取得し、最大接続台数を返す.
    ''' <para>該当する情報を取得出来ない場合は0を返す.</para>
    ''' </remarks>
    Public ReadOnly Property MaxConnection As Integer
        Get
            '' 機器情報が取得できない場合.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            ' With no catalogue entry the limit is 0. CanAttemptConnect then fails in manual mode
            ' unless over-capacity selection is permitted.
            If capacity Is Nothing Then
                Return 0
            End If

            Return GetMaxConnection(capacity)
        End Get
    End Property

    ''' <summary>
    ''' 最大接続台数を取得します。
    ''' </summary>
    ''' <param name="capacity">選択された機器容量情報。</param>
    ''' <returns>最大接続台数。</returns>
    Private Function GetMaxConnection(capacity As Midarel.Entity.OutdoorCapacity) As Integer
        If capacity Is Nothing Then
            Return 0
        End If

        '' 馬力チェックON → 機器ファイルの値に従う.
        '' ON/OFF型 or 能力区分チェックON → 台数制御表の値に従う.
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 機器情報.
            Return capacity.MaxConnection
        Else
            '' 台数制御表(マルメS出力値との調整用に適用条件が指定可能).
            Dim count = _unitManager.GetConnectableCount( _
                    UnitType, capacity.Name, _
                    ConnectedMaxHeightDiff - ConnectedMinHeightDiff, _
                    IsConnectedFreshAir, _
                    IsConnectedConcealedDuct, _
                    IsConnectedHotWaterModule, _
                    ConnectedRate)
            ' A table count is used only when present and positive; a missing or zero entry falls
            ' back to the catalogue MaxConnection. The ConnectedRate passed to the table is based
            ' on the currently selected CapacityNo, not on the capacity argument.
            Return If(count.HasValue AndAlso 0 < count.Value, count.Value, capacity.MaxConnection)
        End If
    End Function

    ''' <summary>
    ''' Connection-dependent cooling capacity. The catalogue value applies under the horsepower
    ''' check; otherwise the conditional table keyed by unit type, model name and concealed-duct
    ''' presence applies, falling back to the catalogue value when the table has none.
    ''' </summary>
    Private Function GetConditionalCoolingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        If capacity Is Nothing Then
            Return 0.0
        End If

        '' 馬力チェックON → 機器ファイルの値に従う.
        '' ON/OFF型 or 能力区分チェックON → 台数制御表の値に従う.
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 機器情報.
            Return capacity.CoolingCapacity
        Else
            '' 台数制御表(マルメS出力値との調整用に適用条件が指定可能).
            Dim powerCapacity = _unitManager.GetConditionalCoolingCapacity( _
                    UnitType, capacity.Name, _
                    IsConnectedConcealedDuct)
            Return If(powerCapacity.HasValue, powerCapacity.Value, capacity.CoolingCapacity)
        End If
    End Function

    ''' <summary>
    ''' Heating counterpart with the same order of sources and fallback.
    ''' </summary>
    Private Function GetConditionalHeatingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        If capacity Is Nothing Then
            Return 0.0
        End If

        '' 馬力チェックON → 機器ファイルの値に従う.
        '' ON/OFF型 or 能力区分チェックON → 台数制御表の値に従う.
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 機器情報.
            Return capacity.HeatingCapacity
        Else
            '' 台数制御表(マルメS出力値との調整用に適用条件が指定可能).
            Dim powerCapacity = _unitManager.GetConditionalHeatingCapacity( _
                    UnitType, capacity.Name, _
                    IsConnectedConcealedDuct)
            Return If(powerCapacity.HasValue, powerCapacity.Value, capacity.HeatingCapacity)
        End If
    End Function

    ''' <summary>
    ''' 選択した能力選定時に使用する能力値を取得します。
    ''' </summary>
    ''' <param name="capacity">能力情報。</param>
    ''' <returns>値。</returns>
    ''' <remarks>接続能力条件に影響を与えるシーンで使用するんだよ</remarks>
    Private Function GetUsableCoolingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        If capacity Is Nothing Then
            Return 0.0
        End If

        '' 馬力チェックON → 機器ファイルの値に従う
        '' ON/OFF型 → 機器ファイルの値に従う
        '' 能力区分チェックON → 台数制御表の値に従う
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 機器情報.
            Return capacity.CoolingCapacity
        Else
            '' 台数制御表(マルメS出力値との調整の為に適用条件が指定可能)
            Dim powerCapacity = _unitManager.GetNominalCoolingCapacity(UnitType, capacity.Name, IsConnectedConcealedDuct)
            ' Differs from the conditional version only in calling the nominal table; both fall
            ' back to the catalogue value. This is the base value that the correction ratios and
            ' selection checks scale.
            Return If(powerCapacity.HasValue, powerCapacity.Value, capacity.CoolingCapacity)
        End If
    End Function

    ''' <summary>
    ''' Heating counterpart of GetUsableCoolingCapacity; it backs HeatingCapacity,
    ''' NominalHeatingCapacity and the revised heating capacity.
    ''' </summary>
    Private Function GetUsableHeatingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        If capacity Is Nothing Then
            Return 0.0
        End If

        '' 馬力チェックON → 機器ファイルの値に従う
        '' ON/OFF型 → 機器ファイルの値に従う
        '' 能力区分チェックON → 台数制御表の値に従う
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 機器情報.
            Return capacity.HeatingCapacity
        Else
            '' 台数制御表(マルメS出力値との調整の為に適用条件が指定可能)
            Dim powerCapacity = _unitManager.GetNominalHeatingCapacity(UnitType, capacity.Name, IsConnectedConcealedDuct)
            Return If(powerCapacity.HasValue, powerCapacity.Value, capacity.HeatingCapacity)
        End If
    End Function

    ''' <summary>
    ''' 機器の選定可能台数[%]
    ''' </summary>
    Public ReadOnly Property MinSelection As Integer
        Get
            ' A single one-by-one indoor of type ControlBox fixes the range at 100 percent.
            ' IndoorOneByOne ensures exactly one connected number, and First needs that number to
            ' resolve in the zone.
            If IndoorOneByOne AndAlso ConnectedIndoorSetting.First.ModelType = ModelTypes.ControlBox Then
                Return 100
            End If

            ' The table is keyed by unit type, capacity name, the indoor height span and the
            ' distinct indoor model and capacity pairs, with professional mode as a switch.
            Return _unitManager.GetMinSelection(UnitType, CapacityName, ConnectedMaxHeightDiff - ConnectedMinHeightDiff, GetConnectedIndoorCapacities, _settings.IsProfessionalMode)
        End Get
    End Property

    ''' <summary>
    ''' 機器の選定可能台数[%]
    ''' </summary>
    Public ReadOnly Property MaxSelection As Integer
        Get
            If IndoorOneByOne AndAlso ConnectedIndoorSetting.First.ModelType = ModelTypes.ControlBox Then
                Return 100
            End If

            ' ConnectingMargin is added only to the maximum. A table maximum of 130 with margin 5
            ' gives 135, the upper bound used by UpdateMaxSelectionRate and WithinConnectedRate.
            Return _unitManager.GetMaxSelection(UnitType, CapacityName, ConnectedMaxHeightDiff - ConnectedMinHeightDiff, GetConnectedIndoorCapacities, _settings.IsProfessionalMode) + _settings.OptionSetting.Specify.ConnectingMargin
        End Get
    End Property

    ''' <summary>
    ''' 機器の標準最小選定可能台数[%]
    ''' </summary>
    Public ReadOnly Property StandardMinSelection As Integer
        Get
            ' A new AllowableManager is created on each read, and the ratio it returns is
            ' converted with Convert.ToInt32.
            Dim allowableManager = New Manager.AllowableManager()
            Return Convert.ToInt32(allowableManager.GetMinimumStandardRatio(UnitType))
        End Get
    End Property

#End Region

#Region "IOudoorSpec"

    ''' <summary>
    ''' メイン電源機で比較対象とする馬力もしくは容量能力.
    ''' </summary>
    Public ReadOnly Property MainPower As Double
        Get
            '' 馬力チェックON → 機器ファイルのhpの値に従う
            '' ON/OFF型 or 能力区分チェックON → 機器ファイルの値に従う
            If Not _settings.OptionSetting.Specify.HorsepowerCheck Then
                ' The capacity rank applies when the horsepower check is off and horsepower when
                ' it is on; the three main pipe sizes are looked up with this value.
                Return CapacityRank
            Else
                Return HorsePower
            End If
        End Get
    End Property

    ''' <summary>
    ''' 馬力.
    ''' </summary>
    Public ReadOnly Property HorsePower As Double Implements IUnit.HorsePower
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合.
            If capacity Is Nothing Then
                ' 0 when the catalogue has no entry; ConnectedRate's guard and
                ' HasConnectedOneByOneError depend on this value.
                Return 0.0
            End If

            '' モーダル馬力.
            Return capacity.HorsePower
        End Get
    End Property

    ''' <summary>
    ''' 能力区分.
    ''' </summary>
    Public ReadOnly Property CapacityRank As Integer
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合.
            If Not capacity Is Nothing Then
                ' The catalogue holds the rank as text, parsed as an integer in the invariant
                ' culture; text that is not an integer raises FormatException.
                Return Integer.Parse(capacity.CapacityRank, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture)
            End If

            '' 必要なデータが見つからない場合は0を返す.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' 能力(kW)の値を返す.
    ''' </summary>
    Public ReadOnly Property CoolingCapacity As Double
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            ' Goes through GetUsableCoolingCapacity, so it follows the horsepower-check switch and
            ' the nominal table, and is 0 with no catalogue entry.
            Return GetUsableCoolingCapacity(capacity)
        End Get
    End Property

    ''' <summary>
    ''' 能力(kW)の値を返す.
    ''' </summary>
    Public ReadOnly Property HeatingCapacity As Double
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            Return GetUsableHeatingCapacity(capacity)
        End Get
    End Property

    ''' <summary>
    ''' 接続台数に依存する定格冷房能力。
    ''' </summary>
    Public ReadOnly Property ConditionalCoolingCapacity As Double
        Get
            ' Uses the conditional table rather than the nominal one; otherwise it is the same as
            ' CoolingCapacity.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            Return GetConditionalCoolingCapacity(capacity)
        End Get
    End Property

    ''' <summary>
    ''' 接続台数に依存する定格暖房能力。
    ''' </summary>
    Public ReadOnly Property ConditionalHeatingCapacity As Double
        Get
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            Return GetConditionalHeatingCapacity(capacity)
        End Get
    End Property

    ''' <summary>
    ''' 定格冷房能力。
    ''' </summary>
    Public ReadOnly Property NominalCoolingCapacity As Double
        Get
            ' The same computation as CoolingCapacity; both go through GetUsableCoolingCapacity.
            Dim info = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            Return GetUsableCoolingCapacity(info)
        End Get
    End Property

    ''' <summary>
    ''' 公称暖房能力。
    ''' </summary>
    Public ReadOnly Property NominalHeatingCapacity As Double
        Get
            Dim info = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            Return GetUsableHeatingCapacity(info)
        End Get
    End Property

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    ''' <remarks>
    ''' 能力補正値算定.
    ''' <para>周囲条件から求められる補正率を総合能力に適用した値.</para>
    ''' <para>別能力としてethの検証ロジックにて扱っている.</para>
    ''' </remarks>
    Public ReadOnly Property ReviseCoolingCapacity As Double
        Get
            ' The entry is fetched first so that a missing one returns 0 before any correction
            ' ratio is evaluated.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            If capacity Is Nothing Then
                Return 0.0
            End If

            '' (基本)設定の冷房温度を素通しする.
            '' UV（共用適用）の出力時ルールを見直し、上位設定を全て出力するよう変更 - 2019.04.05 -
            Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(Me.GetReviseCoolingCapacity(Convert.ToDouble(_settings.SystemSetting.CoolingTemperature.Value), Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.Specify.IndoorPipeDiffCheck, capacity), 2)
        End Get
    End Property

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    ''' <remarks>
    ''' 能力補正値算定.
    ''' <para>周囲条件から求められる補正率を総合能力に適用した値.</para>
    ''' <para>別能力としてethの検証ロジックにて扱っている.</para>
    ''' </remarks>
    Public ReadOnly Property ReviseHeatingCapacity As Double
        Get
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            If capacity Is Nothing Then
                Return 0.0
            End If

            '' (基本)設定の暖房温度を素通しする.
            '' UV（共用適用）の出力時ルールを見直し、上位設定を全て出力するよう変更 - 2019.04.05 -
            Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(Me.GetReviseHeatingCapacity(Convert.ToDouble(_settings.SystemSetting.CoolingTemperature.Value), Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.Specify.IndoorPipeDiffCheck, capacity), 2)
        End Get
    End Property

    ''' <summary>
    ''' 冷房ダイバーシティ(%).
    ''' </summary>
    ''' <returns>冷房ダイバーシティ(%).</returns>
    Public ReadOnly Property CoolingDiversity As Double
        Get
            ' Connected uncorrected cooling as a percentage of this unit's usable cooling, e.g. 30
            ' kW connected on a 28 kW unit gives about 107.1.
            Return ConnectedTotalCoolingCapacity / CoolingCapacity * 100
        End Get
    End Property

    ''' <summary>
    ''' 暖房ダイバーシティ(%).
    ''' </summary>
    ''' <returns>暖房ダイバーシティ(%).</returns>
    Public ReadOnly Property HeatingDiversity As Double
        Get
            ' Heating counterpart, over usable heating capacity.
            Return ConnectedTotalHeatingCapacity / HeatingCapacity * 100
        End Get
    End Property

    ''' <summary>
    ''' 室外機 [室外機仕様 → 馬力] / [能力] / [能力区分] を返す.
    ''' </summary>
    Public ReadOnly Property CapacitySize As String
        Get
            '' {0}Hp {1}/{2}/{3}/{4}[kW]
            Return String.Format("{0}{5} {1:f2}/{2:f2}/{3}/{4}[{6}]", _
                                 HorsePower, _
                                 CoolingCapacity _
                                 , ReviseCoolingCapacity _
                                 , If(Not Me.IsOutputHeating(), "--", HeatingCapacity.ToString("f2")) _
                                 , If(Not Me.IsOutputHeating(), "--", ReviseHeatingCapacity.ToString("f2")) _
                                 , PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.PowerUnit) _
                                 , PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.CapacityUnit))
        End Get
    End Property

    ''' <summary>
    ''' 室内機の仮装補正能力を文字列で返す.
    ''' </summary>
    Public ReadOnly Property IndoorReviseSize As String
        Get
            ' Cooling part: the corrected total, then the divided total in parentheses, both with
            ' two decimals, followed by the capacity unit mark.
            Dim info = String.Format("{0:f2} ({1:f2})[{2}]", ConnectedTotalReviseCoolingCapacity, ConnectedTotalDivideCoolingCapacity, PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.CapacityUnit))
            ' The heating part is appended after a slash only when IsOutputHeating is True.
            If Me.IsOutputHeating() Then
                info += String.Format("/{0:f2} ({1:f2})[{2}]", ConnectedTotalReviseHeatingCapacity, ConnectedTotalDivideHeatingCapacity, PhysicalUnitStrings.GetMark(_settings.OptionSetting.View.CapacityUnit))
            End If
            Return info
        End Get
    End Property

    ''' <summary>
    ''' 冷媒追加充填量(kg)の値を返す.
    ''' </summary>
    Public ReadOnly Property RefrigerantCompensation As Double
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return 0.0
            End If

            Return capacity.RefrigerantCompensation
        End Get
    End Property

    ''' <summary>
    ''' 冷媒充填量補正係数の値を返す.
    ''' </summary>
    Public ReadOnly Property RefrigerantCoefficient As Double
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            ' 1.0 is used when the catalogue has no entry and for ZubadanModule units in Lineup
            ' selection mode; all other cases take the catalogue coefficient.
            Return If(capacity Is Nothing, 1.0, If(UnitType = UnitTypes.ZubadanModule AndAlso Me.IndoorSelectionMode = Midarel.IndoorSelectionMode.Lineup, 1.0, capacity.RefrigerantCoefficient))
        End Get
    End Property

    ''' <summary>
    ''' 冷房時の能力式タイプ.
    ''' </summary>
    ''' <remarks>
    ''' Q1,Q2,Q3,H1,H3,P1,P2,B,S1,S2,Bz,Kz.
    ''' H1 : 有効温水面積.
    ''' P2 : 計算点馬力.
    ''' Bz : 残留能力.
    ''' Kz : 残留能力.
    ''' </remarks>
    Public ReadOnly Property CoolingEquationType As EquationTypes
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                ' CType(Nothing, EquationTypes) is the enumeration's zero value, returned when no
                ' catalogue entry exists.
                Return CType(Nothing, EquationTypes)
            End If

            Return capacity.EquationType
        End Get
    End Property

    ''' <summary>
    ''' 暖房時の能力式タイプ.
    ''' </summary>
    ''' <remarks>
    ''' Q1,Q2,Q3,H1,H2,H3,P1,P2,B,S1,S2,Bz,Kz
    ''' H1 : 有効温水面積. 
    ''' P2 : 計算点馬力.
    ''' Bz : 残留能力.
    ''' Kz : 残留能力.
    ''' </remarks>
    Public ReadOnly Property HeatingEquationType As EquationTypes
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return CType(Nothing, EquationTypes)
            End If

            Return capacity.HeatingEquationType
        End Get
    End Property

    ''' <summary>
    ''' 組合せモデルが存在しない場合は通常のタイトルを、
    ''' 存在する場合はその組合せモデル群を[リスト]にして返す.
    ''' </summary>
    Public ReadOnly Property Combination As List(Of String)
        Get
            ' Starts empty, so a missing catalogue entry yields Count 0. The pipe, height and
            ' breakdown members branch on this Count.
            Dim combinationList = New List(Of String)()
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity IsNot Nothing Then
                '' 組合せ値が存在しない場合は通常コード・モデル名とする.
                If capacity.CombinedModel.Count = 0 Then
                    ' A single model becomes a one-element list holding its own name, so Count is
                    ' 1 and the members that need combinations return their single-unit values.
                    combinationList.Add(capacity.Name)
                Else
                    '' 組合せ値が存在する場合はその値を利用する.
                    combinationList = capacity.CombinedModel
                End If
            End If

            ' With combined models present, the capacity's CombinedModel list is returned and its
            ' Count gives the number of modules, which drives the branches for two to four modules
            ' below.
            Return combinationList
        End Get
    End Property

    ''' <summary>
    ''' 機器名称をコントローラ種類別に返す.
    ''' </summary>
    Public ReadOnly Property CapacityName As String Implements IUnit.CapacityName
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return String.Empty
            End If

            '' 全体設定でのコントローラの種類にあった機器名称を返す.
            Return capacity.Name
        End Get
    End Property

    ''' <summary>
    ''' 機器の画像パスを返す.
    ''' <para>組合せが１つだけの場合工場指定しそれに関連付けられた画像パスとする.</para>
    ''' <para>複数の場合容量のモデル画像パス.</para>
    ''' </summary>
    Default Public ReadOnly Property ImageFile(format As ImageFormat) As String Implements IUnit.ImageFile
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            ' Catalogue images come first. Raster uses Image and Vector uses Metafile, each only
            ' when non-empty; an empty entry falls through to the model-level image.
            If capacity IsNot Nothing Then
                '' 指定項目.
                Select Case format
                    Case ImageFormat.Raster
                        If Not String.IsNullOrEmpty(capacity.Image) Then
                            Return capacity.Image
                        End If
                    Case ImageFormat.Vector
                        If Not String.IsNullOrEmpty(capacity.Metafile) Then
                            Return capacity.Metafile
                        End If
                End Select
            End If

            '' OutdoorModelを使用する. 選択時とは異なり, この時点では既定値が複合タイプになることはないので, 文字列形式で返せば問題ない.
            Dim model = _equipment.GetOutdoorModel(UnitType)
            ' Model-level image for the unit type; unlike the capacity branch, an empty string
            ' here is returned unchanged.
            If model IsNot Nothing Then
                Select Case format
                    Case ImageFormat.Raster
                        Return model.Image
                    Case ImageFormat.Vector
                        Return model.Metafile
                End Select
            End If

            ' Empty when neither capacity nor model is found, or when the format is neither Raster
            ' nor Vector.
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' 機器の画像パスを返す.
    ''' <para>組合せが１つだけの場合工場指定しそれに関連付けられた画像パスとする.</para>
    ''' <para>複数の場合容量のモデル画像パス.</para>
    ''' <para>複合タイプの場合, 組合せパターンに従って組合せを構成する機器の各画像を取得して返す.</para>
    ''' </summary>
    Default Public ReadOnly Property ImageFile(combinationIndex As Integer, format As ImageFormat) As String
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            ' The index must be below the number of combined models. A single-model capacity has
            ' an empty CombinedModel, so it always takes the fallback; each component is looked up
            ' by its model code.
            If Not capacity Is Nothing AndAlso combinationIndex < capacity.CombinedModel.Count Then
                '' 組合せ単一.
                Dim compCapacity = _equipment.GetOutdoorCapacity(UnitType, capacity.CombinedModel(combinationIndex))
                '' 指定項目.
                Select Case format
                    Case ImageFormat.Raster
                        If Not String.IsNullOrEmpty(compCapacity.Image) Then
                            Return compCapacity.Image
                        End If
                    Case ImageFormat.Vector
                        If Not String.IsNullOrEmpty(compCapacity.Metafile) Then
                            Return compCapacity.Metafile
                        End If
                End Select
            End If

            '' その他通常画像.
            Return ImageFile(format)
        End Get
    End Property

    ''' <summary>
    ''' 配管情報を示すオブジェクト.
    ''' </summary>
    Public ReadOnly Property GasPipe As Midarel.Entity.DimensionCollection
        Get
            Return _baseSetting.GasPipe
        End Get
    End Property

    ''' <summary>
    ''' ガス管情報を示すオブジェクト.
    ''' </summary>
    Private ReadOnly Property NewGasPipe(size As Double) As Midarel.Entity.DimensionEntity
        Get
            '' 渡されたΦ以上の値が存在する場合はインデックスを返す.
            For i As Integer = 0 To Me.GasPipe.Count - 1
                ' Keeps the collection ordered by Size, on the premise that it already is. An
                ' exact match is reused; otherwise a zero-length entry is inserted before the
                ' first larger size. Example: sizes 6.35 and 12.7 with a request for 9.52 insert
                ' at index 1. Reading this property can change the collection.
                If Me.GasPipe(i).Size = size Then
                    '' 一致.
                    Return Me.GasPipe(i)
                ElseIf Me.GasPipe(i).Size > size Then
                    '' 渡された値を超える.
                    Me.GasPipe.Insert(i, New Midarel.Entity.DimensionEntity(size, 0.0))
                    Return Me.GasPipe(i)
                End If
            Next
            '' 渡された値より大きい値が存在しない場合は末尾に追加.
            Me.GasPipe.Add(New Midarel.Entity.DimensionEntity(size, 0.0))
            ' No larger size exists, which includes the empty collection, so the new entry goes
            ' last.
            Return Me.GasPipe(Me.GasPipe.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' 液管情報を示すオブジェクト.
    ''' </summary>
    Public ReadOnly Property LiquidPipe As Midarel.Entity.DimensionCollection
        Get
            Return _baseSetting.LiquidPipe
        End Get
    End Property

    ''' <summary>
    ''' 液管情報を示すオブジェクト.
    ''' </summary>
    Public ReadOnly Property NewLiquidPipe(size As Double) As Midarel.Entity.DimensionEntity
        Get
            '' 渡されたΦ以上の値が存在する場合はインデックスを返す.
            For i As Integer = 0 To Me.LiquidPipe.Count - 1
                ' Same ordered get-or-insert as the gas pipes, for liquid pipes; a match needs
                ' exact Double equality.
                If Me.LiquidPipe(i).Size = size Then
                    '' 一致.
                    Return Me.LiquidPipe(i)
                ElseIf Me.LiquidPipe(i).Size > size Then
                    '' 渡された値を超える.
                    Me.LiquidPipe.Insert(i, New Midarel.Entity.DimensionEntity(size, 0.0))
                    Return Me.LiquidPipe(i)
                End If
            Next
            '' 渡された値より大きい値が存在しない場合は末尾に追加.
            Me.LiquidPipe.Add(New Midarel.Entity.DimensionEntity(size, 0.0))
            Return Me.LiquidPipe(Me.LiquidPipe.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' 排水管情報を示すオブジェクト.
    ''' </summary>
    Public ReadOnly Property DischargePipe As Midarel.Entity.DimensionCollection
        Get
            Return _baseSetting.DischargePipe
        End Get
    End Property

    ''' <summary>
    ''' 排水管情報を示すオブジェクト.
    ''' </summary>
    Private ReadOnly Property NewDischargePipe(size As Double) As Midarel.Entity.DimensionEntity
        Get
            '' 渡されたΦ以上の値が存在する場合はインデックスを返す.
            For i As Integer = 0 To Me.DischargePipe.Count - 1
                ' Same ordered get-or-insert for discharge pipes.
                If Me.DischargePipe(i).Size = size Then
                    '' 一致.
                    Return Me.DischargePipe(i)
                ElseIf Me.DischargePipe(i).Size > size Then
                    '' 渡された値を超える.
                    Me.DischargePipe.Insert(i, New Midarel.Entity.DimensionEntity(size, 0.0))
                    Return Me.DischargePipe(i)
                End If
            Next
            '' 渡された値より大きい値が存在しない場合は末尾に追加.
            Me.DischargePipe.Add(New Midarel.Entity.DimensionEntity(size, 0.0))
            Return Me.DischargePipe(Me.DischargePipe.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' 適用する主管ガス管径(")
    ''' </summary>
    Public ReadOnly Property MainGasPipe As Double
        Get
            '' 対象ユニット種別/能力 に対する配管取得.
            Return _unitManager.GetMainGasPipe(UnitType, MainPower)
        End Get
    End Property

    ''' <summary>
    ''' 適用する主管液管径(")
    ''' </summary>
    Public ReadOnly Property MainLiquidPipe As Double
        Get
            '' 対象ユニット種別/能力 に対する配管取得.
            Return _unitManager.GetMainLiquidPipe(UnitType, MainPower)
        End Get
    End Property

    ''' <summary>
    ''' 適応する主管排水管径(")
    ''' </summary>
    Public ReadOnly Property MainDischargePipe As Double
        Get
            '' 対象ユニット種別/能力 に対する配管取得.
            Return _unitManager.GetMainDischargePipe(UnitType, MainPower)
        End Get
    End Property

    ''' <summary>
    ''' The balance pipe size depends on the unit type only, not on MainPower.
    ''' </summary>
    Public ReadOnly Property BalancePipe As Double
        Get
            '' 対象ユニット種別に対する値を取得.
            Return _unitManager.GetBalancePipe(UnitType)
        End Get
    End Property

    ''' <summary>
    ''' Tジョイントモデル情報を示すオブジェクト.
    ''' </summary>
    Public ReadOnly Property TShapeModel(unitIndex As Integer) As Midarel.Entity.JointModel
        Get
            ' Sums the MainPower of each combined model from unitIndex to the last one, under the
            ' current horsepower-check switch, and looks up the T-joint for that sum. Example:
            ' models of 10, 8 and 6 with unitIndex 1 give 14. Codes missing from the catalogue add
            ' nothing.
            Dim sum As Double = 0
            Dim unitCodes = Combination

            For i = unitIndex To unitCodes.Count - 1
                Dim unitCode = unitCodes(i)
                Dim capacity = _equipment.GetOutdoorCapacity(UnitType, unitCode)
                If capacity IsNot Nothing Then
                    sum += capacity.MainPower(_settings.OptionSetting.Specify.HorsepowerCheck)
                End If
            Next

            Return _equipment.GetTShapeModel(UnitType, sum)
        End Get
    End Property
    ''' <summary>
    ''' Tジョイントモデル名称.
    ''' </summary>
    Public ReadOnly Property TShapeName(unitIndex As Integer) As String
        Get
            Dim model = TShapeModel(unitIndex)
            ' An empty name means no T-joint matches the summed power.
            Return If(model Is Nothing, String.Empty, model.Name)
        End Get
    End Property
    ''' <summary>
    ''' Tジョイントモデル画像パス.
    ''' </summary>
    Public ReadOnly Property TShapeImage(unitIndex As Integer, format As Midarel.St.ImageFormat) As String
        Get
            Dim model = TShapeModel(unitIndex)
            ' Raster returns the model's Image; any other format returns its Metafile.
            Return If(model Is Nothing, String.Empty, If(format = ImageFormat.Raster, model.Image, model.Metafile))
        End Get
    End Property

    ''' <summary>
    ''' T字連結部間隔LA.
    ''' </summary>
    Public Property TShapeLA() As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.TShapeLA
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.TShapeLA = value
        End Set
    End Property

    ''' <summary>
    ''' T字連結部間隔LB.
    ''' </summary>
    Public Property TShapeLB() As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.TShapeLB
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.TShapeLB = value
        End Set
    End Property

    ''' <summary>
    ''' 適用T字連結部ガス側管径.
    ''' </summary>
    Public ReadOnly Property TShapeLAGasPipe As Double
        Get
            '' TSHAPENO.
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 3 Then
                ' A T-joint exists only with three or more combined models; fewer give 0.
                Return 0.0
            End If

            '' Tジョイントガス管径LA欄 の引数は、配管が複数に分割される触りにおいて、n台目(0が起点)の機器容量HP合計を渡す模様.
            Dim hpSum = 0.0
            ' LA serves every module after the first, so indices 1 to the end are summed. Example:
            ' modules of 10, 8, 8 and 6 HP give 22 HP, which selects the connecting gas pipe.
            For j As Integer = 1 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectGasPipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 適用T字連結部ガス側管径.
    ''' </summary>
    Public ReadOnly Property TShapeLBGasPipe As Double
        Get
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 4 Then
                ' LB needs four modules and serves indices 2 to the end, so the same 10, 8, 8, 6
                ' example gives 14 HP.
                Return 0.0
            End If

            Dim hpSum = 0.0
            For j As Integer = 2 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectGasPipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 適用T字連結部液側管径(")
    ''' </summary>
    Public ReadOnly Property TShapeLALiquidPipe As Double
        Get
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 3 Then
                Return 0.0
            End If

            Dim hpSum = 0.0
            ' Same LA index range as the gas side, looked up in the liquid table.
            For j As Integer = 1 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectLiquidPipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 適用T字連結部液側管径(")
    ''' </summary>
    Public ReadOnly Property TShapeLBLiquidPipe As Double
        Get
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 4 Then
                Return 0.0
            End If

            Dim hpSum = 0.0
            ' Same LB index range, liquid table.
            For j As Integer = 2 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectLiquidPipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 適用T字連結部排水側管径(")
    ''' </summary>
    Public ReadOnly Property TShapeLADischargePipe As Double
        Get
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 3 Then
                Return 0.0
            End If

            Dim hpSum = 0.0
            ' Same LA index range, discharge table.
            For j As Integer = 1 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectDischargePipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 適用T字連結部排水側管径(")
    ''' </summary>
    Public ReadOnly Property TShapeLBDischargePipe As Double
        Get
            Dim tShapeNo As List(Of String) = Me.Combination()
            '' 単一の場合.
            If tShapeNo Is Nothing OrElse tShapeNo.Count() < 4 Then
                Return 0.0
            End If

            Dim hpSum = 0.0
            ' Same LB index range, discharge table.
            For j As Integer = 2 To tShapeNo.Count() - 1
                hpSum += _equipment.GetOutdoorCapacityHp(UnitType, tShapeNo(j))
            Next

            Return _unitManager.GetConnectDischargePipe(Me.UnitType, hpSum)
        End Get
    End Property

    ''' <summary>
    ''' 室外機連結部間隔La.
    ''' </summary>
    Public Property OutdoorLa As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.OutdoorLa
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.OutdoorLa = value
        End Set
    End Property

    ''' <summary>
    ''' 室外機連結部間隔Lb.
    ''' </summary>
    Public Property OutdoorLb As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.OutdoorLb
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.OutdoorLb = value
        End Set
    End Property

    ''' <summary>
    ''' 室外機連結部間隔Lc.
    ''' </summary>
    Public Property OutdoorLc As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.OutdoorLc
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.OutdoorLc = value
        End Set
    End Property

    ''' <summary>
    ''' 室外機連結部間隔Ld.
    ''' </summary>
    Public Property OutdoorLd As Midarel.Entity.PipeLengthEntity
        Get
            Return _baseSetting.OutdoorLd
        End Get
        Set(value As Midarel.Entity.PipeLengthEntity)
            _baseSetting.OutdoorLd = value
        End Set
    End Property

    ''' <summary>
    ''' 適用室外間隔LaGas管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLaGasPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            ' La belongs to the first combined model, so an empty combination gives 0.
            If modelNos Is Nothing OrElse modelNos.Count() < 1 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorGasPipe(UnitType, modelNos(0))
        End Get
    End Property

    ''' <summary>
    ''' 適用室外間隔LbGas管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLbGasPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            ' Lb uses the second model and needs at least two.
            If modelNos Is Nothing OrElse modelNos.Count() < 2 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorGasPipe(UnitType, modelNos(1))
        End Get
    End Property

    ''' <summary>
    ''' 適用室外間隔LcGas管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLcGasPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            ' Lc uses the third model and needs at least three.
            If modelNos Is Nothing OrElse modelNos.Count() < 3 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorGasPipe(UnitType, modelNos(2))
        End Get
    End Property

    ''' <summary>
    ''' 適用室外間隔LdGas管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLdGasPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            ' Ld uses the fourth model and needs four.
            If modelNos Is Nothing OrElse modelNos.Count() < 4 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorGasPipe(UnitType, modelNos(3))
        End Get
    End Property

    ''' <summary>
    ''' 適用室外間隔La液管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLaLiquidPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 1 Then
                Return 0.0
            End If

            ' Liquid sizes use the same mapping of interval to model index as the gas sizes.
            Return _unitManager.GetOutdoorLiquidPipe(UnitType, modelNos(0))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Lb液管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLbLiquidPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 2 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorLiquidPipe(UnitType, modelNos(1))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Lc液管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLcLiquidPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 3 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorLiquidPipe(UnitType, modelNos(2))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Ld液管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLdLiquidPipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 4 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorLiquidPipe(UnitType, modelNos(3))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔La排水管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLaDischargePipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 1 Then
                Return 0.0
            End If

            ' Discharge sizes use the same mapping of interval to model index.
            Return _unitManager.GetOutdoorDischargePipe(UnitType, modelNos(0))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Lb排水管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLbDischargePipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 2 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorDischargePipe(UnitType, modelNos(1))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Lc排水管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLcDischargePipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 3 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorDischargePipe(UnitType, modelNos(2))
        End Get
    End Property
    ''' <summary>
    ''' 適用室外間隔Ld排水管径(")
    ''' </summary>
    Public ReadOnly Property OutdoorLdDischargePipe As Double
        Get
            Dim modelNos As List(Of String) = Me.Combination()
            If modelNos Is Nothing OrElse modelNos.Count() < 4 Then
                Return 0.0
            End If

            Return _unitManager.GetOutdoorDischargePipe(UnitType, modelNos(3))
        End Get
    End Property

    ''' <summary>
    ''' 室外機連結部高低差AB.
    ''' </summary>
    Public Property HightAB As Double
        Get
            Return _baseSetting.HightAB
        End Get
        Set(value As Double)
            _baseSetting.HightAB = value
        End Set
    End Property

    ''' <summary>
    ''' 室外機連結部高低差AC.
    ''' </summary>
    Public Property HightAC As Double
        Get
            Return _baseSetting.HightAC
        End Get
        Set(value As Double)
            _baseSetting.HightAC = value
        End Set
    End Property

    ''' <summary>
    ''' 室外機連結部高低差AD.
    ''' </summary>
    Public Property HightAD As Double
        Get
            Return _baseSetting.HightAD
        End Get
        Set(value As Double)
            _baseSetting.HightAD = value
        End Set
    End Property

    ''' <summary>
    ''' LANTALIA-LINK番号.
    ''' </summary>
    Public ReadOnly Property LantaliaLinkNo As Integer
        Get
            '' コントローラ設定.
            Dim controller = _settings.CentralControllerSetting
            '' 存在する機器からTCC-LINK番号を取得.
            Dim strNo As Integer = controller.BmsSystemSettings.GetLantaliaLinkNo(No)
            ' 0 means the BMS settings hold no link number for this unit, so the compliant
            ' settings are asked next; 0 is returned if neither has one.
            If strNo = 0 Then
                strNo = controller.CompliantSettings.GetLantaliaLinkNo(No)
            End If

            Return strNo
        End Get
    End Property

    ''' <summary>
    ''' 最大相当配管長のサマリー値を取得します。
    ''' </summary>
    Public ReadOnly Property MaxEquivalentPipeLengthSummary As SummaryValueEntity
        Get
            ' A single module has no piping between modules, so no summary is produced.
            Dim totalUnitCount As Integer = Combination.Count()
            '' 1台の場合は計算の意味を為さない
            If totalUnitCount < 2 Then
                Return Nothing
            End If

            '' UnitCount=2, 3, 4で共通
            Dim max = New SummaryValueEntity(OutdoorLa.Equivalent)

            ' Two modules: the summary becomes Lb alone when Lb exceeds La. The test compares the
            ' summary object with the sum, and a replacement is rebuilt from the array of
            ' component lengths.
            If totalUnitCount = 2 Then
                '' Ex).La+Lb > La
                Dim sum = OutdoorLb.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {OutdoorLb.Equivalent})
                End If
            End If

            ' Three modules: LTa plus Lb and LTa plus Lc each replace the current maximum only
            ' when larger. Example: La 5, LTa 2, Lb 4 and Lc 1 give 6, from LTa and Lb.
            If totalUnitCount = 3 Then
                '' Ex).La+LTa+Lb > La
                Dim sum = TShapeLA.Equivalent + OutdoorLb.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Equivalent, OutdoorLb.Equivalent})
                End If
                '' Ex).La+LTa+Lc > La
                sum = TShapeLA.Equivalent + OutdoorLc.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Equivalent, OutdoorLc.Equivalent})
                End If
            End If

            ' Four modules: LTa plus Lb, then LTa plus LTb plus Lc, then LTa plus LTb plus Ld.
            ' Each replaces the maximum only when strictly larger, and a count above four keeps La
            ' alone.
            If totalUnitCount = 4 Then
                '' Ex).La+LTa+Lb > La
                Dim sum = TShapeLA.Equivalent + OutdoorLb.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Equivalent, OutdoorLb.Equivalent})
                End If

                '' Ex).La+LTa+LTb+Lc > La
                sum = TShapeLA.Equivalent + TShapeLB.Equivalent + OutdoorLc.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Equivalent, TShapeLB.Equivalent, OutdoorLc.Equivalent})
                End If
                '' もしくはEx).La+LTa+LTb+Ld > La
                '' Ld = 0の場合もあるが計算は同様.
                sum = TShapeLA.Equivalent + TShapeLB.Equivalent + OutdoorLd.Equivalent
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Equivalent, TShapeLB.Equivalent, OutdoorLd.Equivalent})
                End If
            End If

            Return max
        End Get
    End Property

    ''' <summary>
    ''' 最大相当配管長を取得します。
    ''' </summary>
    Public ReadOnly Property MaxEquivalentPipeLength As Double
        Get
            Return MaxEquivalentPipeLengthSummary.Value
        End Get
    End Property

    ''' <summary>
    ''' 最大実管長のサマリー値を取得します。
    ''' </summary>
    Public ReadOnly Property MaxActualPipeLengthSummary As SummaryValueEntity
        Get
            ' Same candidate paths as the equivalent-length summary, built from Actual lengths
            ' instead of Equivalent ones.
            Dim totalUnitCount As Integer = Combination.Count()
            '' 1台の場合は計算の意味を為さない
            If totalUnitCount < 2 Then
                Return Nothing
            End If

            '' UnitCount=2, 3, 4で共通
            Dim max = New SummaryValueEntity(OutdoorLa.Actual)

            If totalUnitCount = 2 Then
                '' Ex).La+Lb > La
                Dim sum = OutdoorLb.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {OutdoorLb.Actual})
                End If
            End If

            If totalUnitCount = 3 Then
                '' Ex).La+LTa+Lb > La
                Dim sum = TShapeLA.Actual + OutdoorLb.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Actual, OutdoorLb.Actual})
                End If
                '' Ex).La+LTa+Lc > La
                sum = TShapeLA.Actual + OutdoorLc.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Actual, OutdoorLc.Actual})
                End If
            End If

            If totalUnitCount = 4 Then
                '' Ex).La+LTa+Lb > La
                Dim sum = TShapeLA.Actual + OutdoorLb.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Actual, OutdoorLb.Actual})
                End If

                '' Ex).La+LTa+LTb+Lc > La
                sum = TShapeLA.Actual + TShapeLB.Actual + OutdoorLc.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Actual, TShapeLB.Actual, OutdoorLc.Actual})
                End If
                '' もしくはEx).La+LTa+LTb+Ld > La
                '' Ld = 0の場合もあるが計算は同様.
                sum = TShapeLA.Actual + TShapeLB.Actual + OutdoorLd.Actual
                If max < sum Then
                    max = New SummaryValueEntity(New Double() {TShapeLA.Actual, TShapeLB.Actual, OutdoorLd.Actual})
                End If
            End If

            Return max
        End Get
    End Property

    ''' <summary>
    ''' 最大実管長を取得します。
    ''' </summary>
    Public ReadOnly Property MaxActualPipeLength As Double
        Get
            Return MaxActualPipeLengthSummary.Value
        End Get
    End Property

    ''' <summary>
    ''' 最大高低差を取得します。
    ''' </summary>
    Public ReadOnly Property MaxHeightDiff As Double
        Get
            '' 戻り値.
            Dim ret = 0.0

            ' Starts at 0 and takes in AB, AC and AD only as far as the module count reaches, so
            ' negative differences never lower the result. Example: three modules with AB -2 and
            ' AC 3 give 3, and AD is ignored.
            If 1 < Combination.Count() Then
                Dim ab As Double = HightAB
                If ret < ab Then
                    ret = ab
                End If
            End If

            If 2 < Combination.Count() Then
                Dim ac As Double = HightAC
                If ret < ac Then
                    ret = ac
                End If
            End If

            If 3 < Combination.Count() Then
                Dim ad As Double = HightAD
                If ret < ad Then
                    ret = ad
                End If
            End If

            Return ret
        End Get
    End Property

    ''' <summary>
    ''' 機器間の最大相当配管長.
    ''' </summary>
    Public ReadOnly Property MaxEquivalentLengthInUnit As Double
        Get
            ' Largest single interval among La to Ld covered by the module count; unlike the
            ' summaries it adds no T-joint lengths. A single module gives 0.
            Dim totalUnitCount As Integer = Combination.Count()
            If totalUnitCount < 2 Then
                Return 0.0
            End If

            Dim value = 0.0

            value = OutdoorLa.Equivalent
            If totalUnitCount >= 2 AndAlso value < OutdoorLb.Equivalent Then
                value = OutdoorLb.Equivalent
            End If
            If totalUnitCount >= 3 AndAlso value < OutdoorLc.Equivalent Then
                value = OutdoorLc.Equivalent
            End If
            If totalUnitCount >= 4 AndAlso value < OutdoorLd.Equivalent Then
                value = OutdoorLd.Equivalent
            End If

            Return value
        End Get
    End Property

#End Region

#Region "追加充填量について"

    ''' <summary>
    ''' 最大追加充填量を返す.
    ''' <para>機器情報のtb_03-REFRI-ETPの値.</para>
    ''' </summary>
    Public ReadOnly Property MaximumAdditionalRefrigerant As Double
        Get
            '' 機器容量情報.
            Dim capacity = Me.Capacity
            ' Uses the Capacity property, which is the same UnitType and CapacityNo lookup as the
            ' other members.
            If capacity Is Nothing Then
                '' 機器情報が見つからない場合.
                Return 0.0
            End If

            Return capacity.MaximumAdditionalRefrigerant
        End Get
    End Property

    ''' <summary>
    ''' 追加充填量を返す.
    ''' </summary>
    ''' <remarks>接続台数がDS２以下の場合、追加充填量なし.</remarks>
    Public ReadOnly Property AdditionalRefrigerant As Double
        Get
            ' Delegates to RefrigerantCalculater, passing this unit and the UnitManager
            ' refrigerant lookup as a delegate.
            Return Midarel.St.Calculater.RefrigerantCalculater.AdditionalRefrigerant(Me, AddressOf _unitManager.GetRefrigerant)
        End Get
    End Property

    ''' <summary>
    ''' 必要な冷媒管管径(")を返す.
    ''' </summary>
    Public ReadOnly Property RequiredRefrigerantSite As RefrigerantSites
        Get
            '' Rq. MultiFlexS以外は室内機の場合必要な管径はない.
            If Me.UnitType = UnitTypes.Flex Then
                ' Flex needs an outdoor-side pipe only for the ThreeToOne phase system, otherwise
                ' none; without a catalogue entry PhaseSystem is the enumeration's zero value.
                Return If(Me.PhaseSystem = Midarel.PhaseSystem.ThreeToOne, RefrigerantSites.Outdoor, RefrigerantSites.None)
            ElseIf Me.UnitType = UnitTypes.FlexO Then
                ' FlexO combines both flags with Or, so callers test each bit separately.
                Return RefrigerantSites.Indoor Or RefrigerantSites.Outdoor
            Else
                Return RefrigerantSites.Outdoor
            End If
        End Get
    End Property

#End Region

#Region "IUnitPowerSpec"

    ''' <summary>電流値(A)</summary>
    Public ReadOnly Property ElectricCurrent As Midarel.Entity.ElectricCurrent
        Get
            Return _baseSetting.ElectricCurrent
        End Get
    End Property

    ''' <summary>
    ''' 最小回路(A).
    ''' </summary>
    Public ReadOnly Property MinimumCircuit As Double
        Get
            Dim value = 0.0

            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return value
            End If

            Return capacity.MinimumCircuit
        End Get
    End Property

    ''' <summary>
    ''' 最小回路(A)の内訳.
    ''' </summary>
    Public ReadOnly Property MinimumCircuitBreakdown As String
        Get
            ' The total always has two decimals. With two or more modules, each module's value is
            ' appended in parentheses, e.g. "12.50(6.25 + 6.25)", which needs every combined code
            ' to resolve in the catalogue.
            Dim total As String = MinimumCircuit.ToString("f2")
            Dim unitCodes As List(Of String) = Combination

            '' 組合せが無い場合は合計値のみ.
            If unitCodes.Count < 2 Then
                Return total
            End If

            Dim breakdown As String = String.Empty
            For Each unitCode As String In unitCodes
                Dim unitCapacity = _equipment.GetOutdoorCapacity(UnitType, unitCode)
                If String.IsNullOrEmpty(breakdown) Then
                    breakdown = unitCapacity.MinimumCircuit.ToString("f2")
                Else
                    breakdown = breakdown & " + " & unitCapacity.MinimumCircuit.ToString("f2")
                End If
            Next unitCode

            Return String.Format("{0}({1})", total, breakdown)
        End Get
    End Property

    ''' <summary>
    ''' 運転電流(A).
    ''' </summary>
    Public ReadOnly Property RunningCurrent As Double
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return 0.0
            End If

            '' 冷房/暖房時電流値で大きい方を返す
            Return Math.Max(capacity.CoolingRunningCurrent, capacity.HeatingRunningCurrent)
        End Get
    End Property

    ''' <summary>
    ''' 過電流保護用モーター開放装置(A).
    ''' </summary>
    Public ReadOnly Property OvercurrentProtection As Double
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)

            If Not capacity Is Nothing Then
                Return capacity.OvercurrentProtection
            End If

            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' 過電流保護(A)の内訳.
    ''' </summary>
    Public ReadOnly Property OvercurrentProtectionBreakdown As String
        Get
            ' Built like the minimum-circuit breakdown, from OvercurrentProtection values.
            Dim total As String = OvercurrentProtection.ToString("f2")
            Dim unitCodes As List(Of String) = Combination

            '' 組合せが無い場合は合計値のみ.
            If unitCodes.Count < 2 Then
                Return total
            End If

            Dim breakdown As String = String.Empty
            For Each unitCode As String In unitCodes
                Dim unitCapacity = _equipment.GetOutdoorCapacity(UnitType, unitCode)
                If String.IsNullOrEmpty(breakdown) Then
                    breakdown = unitCapacity.OvercurrentProtection.ToString("f2")
                Else
                    breakdown = breakdown & " + " & unitCapacity.OvercurrentProtection.ToString("f2")
                End If
            Next unitCode

            Return String.Format("{0}({1})", total, breakdown)
        End Get
    End Property

    ''' <summary>
    ''' 接続している室内機の過電流保護(A)の累積値を返します。
    ''' </summary>
    Public ReadOnly Property ConnectedOvercurrentProtection As Double
        Get
            ' Sum of the connected indoor overcurrent protection values, 0 with none connected.
            Dim sum = 0.0
            For Each indoor As IndoorDetails In Me.ConnectedIndoorDetails
                sum += indoor.OvercurrentProtection
            Next indoor
            Return sum
        End Get
    End Property

#End Region

    ''' <summary>
    ''' 相設定項目.
    ''' </summary>
    Public ReadOnly Property PhaseSystem As Midarel.PhaseSystem
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                Return CType(Nothing, Midarel.PhaseSystem)
            End If

            Return capacity.PhaseSystem
        End Get
    End Property

    ''' <summary>
    ''' 機種優先機能: 設定値を返す.
    ''' </summary>
    Public ReadOnly Property SetLevel As Integer
        Get
            '' 機器情報 より取得
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合
            If capacity Is Nothing Then
                ' Nothing for an Integer is 0, so a missing entry reports SetLevel 0.
                Return Nothing
            End If

            Return capacity.SetLevel
        End Get
    End Property

    ''' <summary>
    ''' True only for a catalogue entry whose SetLevel is 1.
    ''' </summary>
    Public ReadOnly Property IsHighEffeciency As Boolean
        Get
            '' 機器情報 より取得.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            '' 機器容量が見つからない場合.
            If capacity Is Nothing Then
                Return False
            End If

            '' 高効率型か否か.
            Return capacity.SetLevel = 1
        End Get
    End Property

    ''' <summary>
    ''' 推奨する高さの判断を行わない高さ.
    ''' </summary>
    Public ReadOnly Property DistrustHeight As Double
        Get
            ' Cached per unit type. The AllowableManager is queried again when UnitType differs
            ' from the cached type or the cached height is 0, so a type whose height is 0 is
            ' queried on every read. The cache fields start at the enumeration's zero value and 0.
            If Not Me.UnitType = _distrustUnitType OrElse Me._distrustHeight = 0 Then
                Dim allowableManager = New Manager.AllowableManager()
                _distrustUnitType = Me.UnitType
                Me._distrustHeight = allowableManager.GetDistrustHeight(_distrustUnitType)
            End If
            Return Me._distrustHeight
        End Get
    End Property

#End Region

#End Region

#Region "[メソッド]"

#Region "Connect/DisconnectIndoor"

    ''' <summary>
    ''' Looks up an indoor by number and reports its horsepower and height difference through ByRef;
    ''' on False both ByRef values are left as they were. The wrapper is built with Nothing in place
    ''' of the project settings.
    ''' </summary>
    Public Function TryGetConnectStatus(modelID As Integer, ByRef height As Double, ByRef horsepower As Double) As Boolean
        Dim indoor = _settings.ZoneSetting.GetIndoorSetting(modelID)
        If indoor Is Nothing Then
            Return False
        End If

        Dim details = New IndoorDetails(indoor, Nothing, _equipment)
        '' HPを取得.
        horsepower = details.HorsePower
        '' 高低差を取得.
        height = details.HeightDiff
        Return True
    End Function

    ''' <summary>
    ''' Like TryGetConnectStatus, but returns False unless the indoor is of model type DummyAe200.
    ''' </summary>
    Public Function TryGetConnectFreshAirHP(modelID As Integer, ByRef height As Double, ByRef freshAirHp As Double) As Boolean
        Dim indoor = _settings.ZoneSetting.GetIndoorSetting(modelID)
        If indoor Is Nothing OrElse indoor.ModelType <> ModelTypes.DummyAe200 Then
            Return False
        End If

        Dim details = New IndoorDetails(indoor, Nothing, _equipment)
        '' HPを取得.
        freshAirHp = details.HorsePower
        '' 高低差を取得.
        height = details.HeightDiff
        Return True
    End Function

    ''' <summary>
    ''' 室内機に接続します。
    ''' </summary>
    ''' <param name="no">接続するユニット番号。</param>
    Public Sub ConnectIndoor(no As Integer)
        ' An unknown number resolves to Nothing, which the overload below ignores.
        Dim indoor = _settings.ZoneSetting.GetIndoorSetting(no)
        Me.ConnectIndoor(indoor)
    End Sub

    ''' <summary>
    ''' 室内機に接続します。
    ''' </summary>
    ''' <param name="indoor">接続する室内機。</param>
    ''' <remarks>
    ''' このメソッドでは、追加のみを行う。
    ''' 図面上の接続情報については、基底で行う必要あり。
    ''' </remarks>
    Public Sub ConnectIndoor(indoor As Midarel.Entity.IndoorSetting)
        ' The Contains check makes a repeated connection a no-op. The number is added before
        ' OutdoorUnitNo is set, so both ends of the link agree afterwards.
        If Not indoor Is Nothing AndAlso Not Me.ConnectedIndoorNo.Contains(indoor.No) Then
            '' すでに接続されていないことを確認し,
            '' 指定された室内機には前の接続解除処理の保証のもと直結でOK.
            Me.ConnectedIndoorNo.Add(indoor.No)  '' 要素追加による自動調整機能を持つ.
            indoor.OutdoorUnitNo = Me.No '' 他との整合性保持の自動調整機能が出来たので最後に直接設定する.
        End If
    End Sub

    ''' <summary>
    ''' 室内機から切り離します。
    ''' </summary>
    ''' <remarks>
    ''' このメソッドでは、解除のみを行う。
    ''' 図面上の接続については、基底で行う必要あり。
    ''' </remarks>
    Public Sub DisconnectIndoor()
        '' 配下の接続室内機情報設定の解除.
        '' Collectionは解除の中で逐一解除されて行くので事前コピーで対応.
        Dim connectedIndoorSettings = New List(Of Midarel.Entity.IndoorSetting)(Me.ConnectedIndoorSetting)
        ' Only units that resolve in the zone are disconnected; numbers that do not resolve stay
        ' in ConnectedIndoorNo.
        For Each indoor As Midarel.Entity.IndoorSetting In connectedIndoorSettings
            Me.DisconnectIndoor(indoor)
        Next

    End Sub

    ''' <summary>
    ''' 指定した室内機の接続を解除します。
    ''' </summary>
    ''' <param name="no">室内機ユニット番号。</param>
    Public Sub DisconnectIndoor(no As Integer)
        ' An unknown number resolves to Nothing and is ignored.
        Dim indoor = _settings.ZoneSetting.GetIndoorSetting(no)
        Me.DisconnectIndoor(indoor)
    End Sub

    ''' <summary>
    ''' Removes a listed indoor and clears its outdoor link and every drawing field, leaving it
    ''' unplaced; unlisted or Nothing indoors are ignored.
    ''' </summary>
    Public Sub DisconnectIndoor(indoor As Midarel.Entity.IndoorSetting)
        If Not indoor Is Nothing AndAlso Me.ConnectedIndoorNo.Contains(indoor.No) Then
            Me.ConnectedIndoorNo.Remove(indoor.No)
            indoor.OutdoorUnitNo = 0
            indoor.DrawKey = String.Empty
            indoor.Column = 0
            indoor.Row = 0
            indoor.DrawOutdoorUnitNo = 0
            indoor.DrawParentKey = String.Empty
        End If
    End Sub

#End Region

#Region "Removable"

    ''' <summary>
    ''' 接続しているユニットの情報を削除します。
    ''' </summary>
    Public Sub RemoveConnectedUnit()
        '' Outdoor -> FSUnit (Indoor is not exist) -> JOINT.
        Me.RemoveConnectedFSUnit(FSUnitSupportType.AllTargets)

        '' JOINT.
        _settings.JointSettings.RemoveByOutdoorNo(Me.No) '' 多节Joint.
        ' Removal order: FS units of every support type first, then joints, then the dummy entries
        ' tied to this outdoor number.
        _settings.DummyCollection.RemoveByOutdoorNo(Me.No)
    End Sub

    ''' <summary>
    ''' 接続している室内機の情報を削除します。
    ''' </summary>
    ''' <remarks>室内機が無いケースがある為、管軸単位で接続対象の室外機を参照する。そのため、削除対象を把握する必要があるようにしてみた。</remarks>
    Public Sub RemoveConnectedIndoor()
        '' 配下の接続ユニットの図面上の接続対象室外機を設定.
        For Each indoor In Me.ConnectedIndoorSetting
            ' Each connected indoor is pointed at this unit's number in the drawing before the
            ' zone removes by outdoor number.
            indoor.DrawOutdoorUnitNo = Me.No
        Next
        '' パイピング情報から削除.
        _settings.ZoneSetting.RemoveByOutdoorNo(Me.No) '' 図面情報内に他の接続先が存在すればそちらに接続する
        ' The list is cleared directly rather than through DisconnectIndoor, so the indoor drawing
        ' fields are not reset here.
        _baseSetting.ConnectedIndoor.Clear()
    End Sub

    ''' <summary>
    ''' 接続している室内機の情報を削除します。
    ''' </summary>
    ''' <param name="removeTargets">削除対象を指定します。</param>
    ''' <remarks>室内機が無いケースがある為、管軸単位で接続対象の室外機を参照する。そのため、削除対象を把握する必要があるようにしてみた。</remarks>
    Public Sub RemoveConnectedFSUnit(removeTargets As IEnumerable(Of FSUnitSupportType))
        '' マップ管理.
        Dim map = New St.Controller.MapRepository(Me._settings, Me._equipment)

        '' 追加関数（要素の追加）.
        Dim add = Sub(fs As Midarel.Entity.FSUnitSetting)
                      ' Moves the FS unit's child into the FS unit's drawing slot by copying the
                      ' parent key, child index, column and row. SingleOrDefault throws when the
                      ' FS unit has more than one child.
                      Dim indoor = map.GetChildren(New FSUnitDetails(fs, Me._settings, Me._equipment), False).SingleOrDefault
                      If indoor IsNot Nothing Then
                          indoor.DrawParentKey = fs.DrawParentKey
                          indoor.ChildIndex = fs.ChildIndex
                          indoor.Column = fs.Column
                          indoor.Row = fs.Row
                      End If
                  End Sub

        '' 追加関数（中継ぎユニットの挿入）.
        Dim insert = Sub(fs As Midarel.Entity.FSUnitSetting)
                         ' Branch of the replacement joint: FS branch 1 becomes 2, 4 stays 4, and
                         ' any other value becomes 8.
                         Dim branch = If(fs.Branch = 1, 2, If(fs.Branch = 4, 4, 8))
                         ' The joint gets a new joint number and takes over the FS unit's outdoor
                         ' link and drawing slot.
                         Dim newJoint = New Midarel.Entity.JointSetting() With {
                            .No = Me._settings.JointSettings.GetNewUnitNo,
                            .Branch = branch,
                            .DrawOutdoorUnitNo = fs.DrawOutdoorUnitNo,
                            .DrawParentKey = fs.DrawParentKey,
                            .ChildIndex = fs.ChildIndex,
                            .Column = fs.Column,
                            .Row = fs.Row}
                         ' DrawKey is derived from the joint data type and the new number; the FS
                         ' unit's children are then re-parented to this key.
                         newJoint.DrawKey = St.Graphics.DesignManager.GetHashTableKey(DataType.Joint, newJoint.No)
                         Me._settings.JointSettings.Add(newJoint)

                         Dim oldFs = New FSUnitDetails(fs, Me._settings, Me._equipment)
                         Dim children = map.GetChildren(oldFs, False)
                         For Each child In children
                             child.DrawParentKey = newJoint.DrawKey
                         Next
                     End Sub

        '' FSUnit.(Branch==1 and OneByOne時点で当該FSUnitより下配管となる機器があればそれが対象)あり → Joint挿入で未接続時としてのFSUnit温存.
        '' FSUnit.なし → Joint未挿入(配管は何もない状態)に至った為、現在のFSUnitを削除対象とする(OutdoorDetailsが接続しているのは間にFSUnit. or 室内機）.
        '' FSUnit.(Branch!=1 or OneByOne時点で直下配管となる機器が一貫して室内機)あり → FSUnit.削除 or その下がJointだけならJoint挿入で未接続時としてのFSUnit温存.
        For Each fs As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
            ' Only FS units drawn under this outdoor unit whose SupportType is in removeTargets
            ' are handled.
            If fs.DrawOutdoorUnitNo = Me.No AndAlso
                    removeTargets.Any(Function(t) t.Equals(fs.SupportType)) Then
                '' 対象.
                If fs.Branch = 1 AndAlso fs.OneByOne Then
                    ' Branch 1 with one-by-one: Single needs exactly one child. A child that can
                    ' become first is moved up; otherwise a joint is inserted.
                    Dim target = map.GetChildren(New FSUnitDetails(fs, Me._settings, Me._equipment), False)
                    If target.Single.CanBecomeFirst Then
                        '' 再配置してFSUnit温存ができる場合.
                        '' その下に接続している機器の情報を付け替えFSUnitは温存.
                        add(fs)
                    Else
                        '' 再配置し温存できるものじゃない場合.
                        '' Joint挿入 → 新Jointから各情報(DrawOutdoorUnitNo, DrawParentKey, ChildIndex, Column, Row)を引き継ぎ
                        '' FSUnit温存.
                        insert(fs)
                    End If
                ElseIf fs.Branch = 1 Then
                    '' その下に接続している機器の情報を付け替えFSUnitは温存.
                    add(fs)
                Else
                    '' Joint挿入 → 新Jointから各情報(DrawOutdoorUnitNo, DrawParentKey, ChildIndex, Column, Row)を引き継ぎ
                    '' FSUnit温存.
                    insert(fs)
                End If
            End If
        Next fs

        '' 配契約FSUnitの削除.
        _settings.FSUnitSettings.RemoveBySupportTarget(removeTargets, Me.No)

    End Sub

#End Region

#Region "Set Peep"

    ''' <summary>
    ''' 室外機配管を設定する
    ''' </summary>
    ''' <param name="size">口径</param>
    ''' <param name="length">長さ</param>
    Public Sub SetGasPipeLength(size As Double, length As Double)
        '' 不正値を弾く.
        If size <= 0.0 Then
            ' Non-positive sizes are dropped before NewGasPipe could insert them. Lengths
            ' accumulate over calls with the same size, e.g. 12.7 with 5 and then 12.7 with 3
            ' leave one entry of length 8.
            Return
        End If

        '' 対象オブジェクトの取得または新規追加.
        Dim pipe As Midarel.Entity.DimensionEntity = Me.NewGasPipe(size)

        '' 該当オブジェクトが存在する場合.
        If pipe IsNot Nothing Then
            '' サイズ.
            pipe.Size = size
            '' 長さ加算.
            pipe.Length += length
        End If
    End Sub

    ''' <summary>
    ''' 室外機配管を設定する
    ''' </summary>
    ''' <param name="size">口径</param>
    ''' <param name="length">長さ</param>
    Public Sub SetLiquidPipeLength(size As Double, length As Double)
        '' 不正値を弾く.
        If size <= 0.0 Then
            ' Same rule as for gas pipes; the entry's Size already matches because NewLiquidPipe
            ' found or created it for this size.
            Return
        End If

        '' 対象オブジェクトの取得または新規追加.
        Dim pipe As Midarel.Entity.DimensionEntity = Me.NewLiquidPipe(size)

        '' 該当オブジェクトが存在する場合.
        If pipe IsNot Nothing Then
            '' サイズ無し(チェックも不要, 同一の点と寸法軸で同一のサイズとなる為).
            '' 長さ加算.
            pipe.Length += length
        End If
    End Sub

    ''' <summary>
    ''' 室外機配管を設定する
    ''' </summary>
    ''' <param name="size">口径</param>
    ''' <param name="length">長さ</param>
    Public Sub SetDischargePipeLength(size As Double, length As Double)
        '' 不正値を弾く.
        If size <= 0.0 Then
            ' Same accumulation for discharge pipes.
            Return
        End If

        '' 対象オブジェクトの取得または新規追加.
        Dim pipe As Midarel.Entity.DimensionEntity = Me.NewDischargePipe(size)

        '' 該当オブジェクトが存在する場合.
        If pipe IsNot Nothing Then
            '' 長さ加算.
            pipe.Length += length
        End If
    End Sub

    ''' <summary>
    ''' 室外機配管を設定する
    ''' </summary>
    Public Sub ClearPipe()
        ' Empties all three collections, so the following Set calls rebuild each from nothing.
        Me.GasPipe.Clear()
        Me.LiquidPipe.Clear()
        Me.DischargePipe.Clear()
    End Sub

#End Region

#Region "Revise Value"

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    ''' <remarks>
    ''' 能力補正値算定.
    ''' <para>周囲条件から求められる補正率を総合能力に適用した値.</para>
    ''' <para>別能力としてethの検証ロジックにて扱っている.</para>
    ''' </remarks>
    Friend Function GetReviseCoolingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        '' (基本)設定の冷房温度を素通しする.
        '' UV（共用適用）の出力時ルールを見直し、上位設定を全て出力するよう変更 - 2019.04.05 -
        Return Me.GetReviseCoolingCapacity(Convert.ToDouble(_settings.SystemSetting.CoolingTemperature.Value), Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.Specify.IndoorPipeDiffCheck, capacity)
    End Function

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    ''' <param name="coolTemperature">冷房温度</param>
    ''' <param name="heatTemperature">暖房温度</param>
    ''' <param name="pipingCheck">管長補正チェックの有効無効</param>
    ''' <param name="capacity">機器容量情報</param>
    ''' <remarks>
    ''' 能力補正値算定.
    ''' <para>周囲条件から求められる補正率を総合能力に適用した値.</para>
    ''' <para>別能力としてethの検証ロジックにて扱っている.</para>
    ''' </remarks>
    Friend Function GetReviseCoolingCapacity(coolTemperature As Double, heatTemperature As Double, pipingCheck As Boolean, capacity As Midarel.Entity.OutdoorCapacity) As Double

        '' MultiFlexS室内機の補正率.
        Dim roomTemperatureRatio As Double = Me.GetIndoorCoolingTemperatureRatio()

        '' 冷房温度補正値.
        Dim temperatureRatio As Double = Me.GetCoolingTemperatureRatio(coolTemperature, capacity)

        '' 冷房台数補正値.
        Dim connectingCapacityRatio As Double = Me.GetCoolingConnectingCapacityRatio(capacity)

        '' 冷房管長補正値.
        Dim pipingRatio As Double = Me.GetCoolingCorrectionRatio(pipingCheck)

        '' 海岸高度補正値.
        Dim altitudeRatio As Double = _settings.OptionSetting.Condition.Altitude.OutdoorCooling

        ' The ratios come from this class: indoor temperature, outdoor temperature, connecting
        ' capacity, piping, plus the altitude ratio from options, and OutdoorCalculater combines
        ' them with the usable cooling capacity. The connecting and piping ratios read the current
        ' connection, so the result depends on which indoors are connected at call time.
        Return Calculater.OutdoorCalculater.ReviseCoolingCapacity(Me.GetUsableCoolingCapacity(capacity), roomTemperatureRatio, temperatureRatio, connectingCapacityRatio, pipingRatio, altitudeRatio)
    End Function

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    Friend Function GetReviseHeatingCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Double
        '' (基本)設定の暖房温度を素通しする.
        '' UV（共用適用）の出力時ルールを見直し、上位設定を全て出力するよう変更 - 2019.04.05 -
        Return Me.GetReviseHeatingCapacity(Convert.ToDouble(_settings.SystemSetting.CoolingTemperature.Value), Convert.ToDouble(_settings.SystemSetting.HeatingTemperature.Value), _settings.OptionSetting.Specify.IndoorPipeDiffCheck, capacity)
    End Function

    ''' <summary>
    ''' 能力補正値(kW).
    ''' </summary>
    ''' <param name="coolTemperature">冷房温度</param>
    ''' <param name="heatTemperature">暖房温度</param>
    ''' <param name="pipingCheck">管長補正チェックの有効無効</param>
    ''' <param name="capacity">機器容量情報</param>
    ''' <remarks>
    ''' 能力補正値算定.
    ''' <para>周囲条件から求められる補正率を総合能力に適用した値.</para>
    ''' <para>別能力としてethの検証ロジックにて扱っている.</para>
    ''' </remarks>
    Friend Function GetReviseHeatingCapacity(coolTemperature As Double, heatTemperature As Double, pipingCheck As Boolean, capacity As Midarel.Entity.OutdoorCapacity) As Double

        '' MultiFlexS室内機の補正値.
        Dim roomTemperatureRatio As Double = Me.GetIndoorHeatingTemperatureRatio()

        '' 暖房温度補正値.
        Dim temperatureRatio As Double = Me.GetHeatingTemperatureRatio(heatTemperature, capacity)

        '' 暖房台数補正値.
        Dim connectingCapacityRatio As Double = Me.GetHeatingConnectingCapacityRatio(capacity)

        '' 暖房管長補正値.
        Dim pipingRatio As Double = Me.GetHeatingCorrectionRatio(pipingCheck)

        '' デフロスト補正.
        Dim defrostRatio As Double = Me.GetDefrostCorrectionRatio(heatTemperature)

        '' 海岸高度補正値.
        Dim altitudeRatio As Double = _settings.OptionSetting.Condition.Altitude.OutdoorHeating

        ' Heating adds the defrost ratio, which depends only on the heating temperature and the
        ' temperature source condition.
        Return Calculater.OutdoorCalculater.ReviseHeatingCapacity(Me.GetUsableHeatingCapacity(capacity), roomTemperatureRatio, temperatureRatio, connectingCapacityRatio, pipingRatio, defrostRatio, altitudeRatio)
    End Function

    ''' <summary>
    ''' Total length for piping correction: the longest connected branch plus this unit's main pipe
    ''' plus the longest path between modules, e.g. 30 + 10 + 5 = 45. When no branch length is
    ''' positive, 0 is returned without adding the rest.
    ''' </summary>
    Private Function GetEquivalentLengthForRevise() As Double
        '' 全体で要求される相当長.
        Dim result As Double = Me.ConnectedMaxEquivalentPipeLength
        If 0 < result Then
            result += Me.EquivalentPipeLength + Me.MaxEquivalentPipeLength
        End If
        Return result
    End Function

    ''' <summary>
    ''' The connected maximum is pushed further from 0 by MaxHeightDiff in its own direction, then
    ''' its sign is flipped. Example: 10 with MaxHeightDiff 3 gives -13, -10 gives 13, and 0 stays
    ''' 0.
    ''' </summary>
    Private Function GetMaxHeightDiffForRevise() As Double
        '' 全体で要求される高低差[FT].
        Dim result As Double = Me.ConnectedMaxHeightDiff
        If 0 < result Then
            result += Me.MaxHeightDiff
        ElseIf result < 0 Then
            result -= MaxHeightDiff
        End If
        Return result * -1
    End Function

    ''' <summary>
    ''' Minimum counterpart for heating correction. Unlike the maximum, 0 takes the subtract branch:
    ''' 0 with MaxHeightDiff 3 gives -3, then 3 after the flip.
    ''' </summary>
    Private Function GetMinHeightDiffForRevise() As Double
        '' 全体で要求される高低差[FT].
        Dim result As Double = Me.ConnectedMinHeightDiff
        If 0 < result Then
            result += Me.MaxHeightDiff
        Else
            result -= MaxHeightDiff
        End If
        Return result * -1
    End Function

    ''' <summary>
    ''' 冷房温度ratioを取得します。
    ''' </summary>
    Private Function GetCoolingTemperatureRatio(coolTemperature As Double, capacity As Midarel.Entity.OutdoorCapacity) As Double
        ' 1.0 is neutral; with OutdoorCorrectionIgnoreCheck on, outdoor temperature correction is
        ' skipped.
        Dim result As Double = 1.0
        If Not _settings.OptionSetting.Specify.OutdoorCorrectionIgnoreCheck Then
            ' Cooling uses the option-level UseHighCapacityMode; the capacity argument must not be
            ' Nothing because its UnitType and Name are read.
            result = Calculater.OutdoorCalculater.CoolingTemperatureRatio(coolTemperature, TemperatureSourceCondition.Create(_settings), capacity.UnitType, capacity.Name, _settings.OptionSetting.Condition.UseHighCapacityMode)
        End If
        Return result
    End Function

    ''' <summary>
    ''' 暖房温度ratioを取得します。
    ''' </summary>
    Private Function GetHeatingTemperatureRatio(heatTemperature As Double, capacity As Midarel.Entity.OutdoorCapacity) As Double
        Dim result As Double = 1.0
        If Not _settings.OptionSetting.Specify.OutdoorCorrectionIgnoreCheck Then
            ' Heating follows the same ignore switch but reads this unit's UseHighHeatingMode.
            result = Calculater.OutdoorCalculater.HeatingTemperatureRatio(heatTemperature, TemperatureSourceCondition.Create(_settings), capacity.UnitType, capacity.Name, Me.UseHighHeatingMode)
        End If
        Return result
    End Function

    ''' <summary>
    ''' 冷房台数ratioを取得します。
    ''' </summary>
    Private Function GetCoolingConnectingCapacityRatio(capacity As Midarel.Entity.OutdoorCapacity) As Double
        ' Passes the usable capacity, the uncorrected connected total, the building diversity rate
        ' (0 when disabled) and the unit identity to the calculator.
        Return Calculater.OutdoorCalculater.CoolingConnectingCapacityRatio( _
                    Me.GetUsableCoolingCapacity(capacity), Me.ConnectedTotalCoolingCapacity, Me.GetBuildingDiversity(), _
                    TemperatureSourceCondition.Create(_settings), _
                    Me.UnitType, Me.CapacityName, _settings.IsProfessionalMode)
    End Function

    ''' <summary>
    ''' 暖房台数ratioを取得します。
    ''' </summary>
    Private Function GetHeatingConnectingCapacityRatio(capacity As Midarel.Entity.OutdoorCapacity) As Double
        ' Heating counterpart, with the heating capacity and heating total.
        Return Calculater.OutdoorCalculater.HeatingConnectingCapacityRatio( _
                    Me.GetUsableHeatingCapacity(capacity), Me.ConnectedTotalHeatingCapacity, Me.GetBuildingDiversity(), _
                    TemperatureSourceCondition.Create(_settings), _
                    Me.UnitType, Me.CapacityName, _settings.IsProfessionalMode)
    End Function

    ''' <summary>
    ''' Returns the raw rate for the ratio calculators, or 0 when building diversity is off;
    ''' GetDiversityRatio instead turns the same rate into a multiplier.
    ''' </summary>
    Private Function GetBuildingDiversity() As Double
        If Not _settings.OptionSetting.Condition.UseBuildingDiversity Then
            Return 0.0
        End If
        Return Me._settings.OptionSetting.Condition.BuildingDiversityRate
    End Function

    ''' <summary>
    ''' 冷房管長補正の温度ratioを取得します。
    ''' </summary>
    Private Function GetCoolingCorrectionRatio(pipingCheck As Boolean) As Double
        ' The cooling piping correction uses the maximum height for revise and the heating one
        ' uses the minimum; both share the total equivalent length and the length unit from the
        ' view options.
        Return Calculater.PipingCalculater.CoolingCorrectionRatio( _
                Me.GetEquivalentLengthForRevise, Me.GetMaxHeightDiffForRevise, _
                Me.UnitType, Me.CapacityName, Me.CoolingEquationType, pipingCheck, _settings.OptionSetting.View.LengthUnit)
    End Function

    ''' <summary>
    ''' 暖房管長補正の温度ratioを取得します。
    ''' </summary>
    Private Function GetHeatingCorrectionRatio(pipingCheck As Boolean) As Double
        Return Calculater.PipingCalculater.HeatingCorrectionRatio( _
                Me.GetEquivalentLengthForRevise, Me.GetMinHeightDiffForRevise, _
                Me.UnitType, Me.CapacityName, Me.HeatingEquationType, pipingCheck, _settings.OptionSetting.View.LengthUnit)
    End Function
    
    ''' <summary>
    ''' デフロストratioを取得します。
    ''' </summary>
    Private Function GetDefrostCorrectionRatio(heatTemperature As Double) As Double
        ' Depends only on the heating temperature and the temperature source condition, not on the
        ' selected capacity.
        Return Calculater.OutdoorCalculater.DefrostCorrectionRatio(heatTemperature, TemperatureSourceCondition.Create(_settings))
    End Function

    ''' <summary>
    ''' 室内機の補正値として冷房温度ratioを取得します。
    ''' </summary>
    Private Function GetIndoorCoolingTemperatureRatio() As Double
        '' MultiFlexS室内機の補正率.
        Dim result As System.Nullable(Of Double) = Nothing
        ' Keeps the smallest ratio among connected indoors, since a candidate is skipped whenever
        ' the held value is already less than or equal to it. Example: 0.95, 0.90 and 1.00 give
        ' 0.90.
        For Each indoor In ConnectedIndoorDetails
            Dim temp As Double = indoor.GetCoolingTemperatureRatio
            If result.HasValue AndAlso Not (result > temp) Then
                Continue For
            End If
            result = temp
        Next

        ''MultiFlexS室内機未接続時は補正を行わない.
        If Not result.HasValue Then
            Return 1.0
        End If

        Return result.Value
    End Function

    ''' <summary>
    ''' 室内機の補正値として暖房温度ratioを取得します。
    ''' </summary>
    Private Function GetIndoorHeatingTemperatureRatio() As Double
        '' MultiFlexS室内機の補正値.
        Dim result As System.Nullable(Of Double) = Nothing
        ' Same minimum selection, over the heating ratios.
        For Each indoor In ConnectedIndoorDetails
            Dim temp As Double = indoor.GetHeatingTemperatureRatio()
            If result.HasValue AndAlso Not (result > temp) Then
                Continue For
            End If
            result = temp
        Next

        ''MultiFlexS室内機未接続時は補正を行わない.
        If Not result.HasValue Then
            Return 1.0
        End If

        Return result.Value
    End Function

#End Region

#Region "IsChangeCapacity"

    ''' <summary>
    ''' 指定した容量に機器容量を変更できるか.
    ''' </summary>
    ''' <param name="unitType">機器種別.</param>
    ''' <param name="capacityNo">指定容量No.</param>
    ''' <param name="maxRate">最大選定台数(%).</param>
    ''' <returns>接続結果.</returns>
    Public Function IsChangeCapacity(unitType As Integer, capacityNo As Integer, maxRate As Single) As ConnectingResult
        '' 機器容量情報取得.
        Dim capacity = _equipment.GetOutdoorCapacity(unitType, capacityNo)

        '' 接続結果を返す.
        Dim result = If(capacity Is Nothing, ConnectingResult.Unknown, CheckCapacity(capacity))
        ' CheckCapacity tests the given capacity against the current connection and the current
        ' MaxSelectionRate and changes nothing; Unknown means the type and number did not resolve.
        Return result
    End Function

#End Region

#Region "Connectable"

    ''' <summary>
    ''' 接続条件に基づき、外部パラメータを更新し、整合性のチェックを行います。
    ''' </summary>
    ''' <returns>チェック結果を返します。</returns>
    ''' <remarks>一部引数なしのIsConnectableCapacity</remarks>
    Public Function UpdateSelectedCapacity() As ConnectingResult
        ' No temporary changes: the check runs against the current connection as it stands.
        Return Me.UpdateSelectedCapacity(Nothing, False)
    End Function

    ''' <summary>
    ''' 接続条件に基づき、外部パラメータを更新し、整合性のチェックを行います。
    ''' </summary>
    ''' <param name="indoorNo">機器に追加する室内機ユニット。</param>
    ''' <param name="isAdd">追加状態か否か。</param>
    ''' <returns>チェック結果を返します。</returns>
    Public Function UpdateSelectedCapacity(indoorNo As IEnumerable(Of Integer), isAdd As Boolean) As ConnectingResult
        ' Collects the temporary units so that every change can be undone after the check.
        Dim fakeIndoor As New List(Of Midarel.Entity.IndoorSetting)

        If Not indoorNo Is Nothing Then
            For Each no As Integer In indoorNo
                '' 室内機オブジェクト+新番号のユニットを生成.
                Dim current As Midarel.Entity.IndoorSetting = _settings.ZoneSetting.GetIndoorSetting(no)
                ' The clone is taken before any change. When adding, it gets a new ModelID, joins
                ' the zone and is connected; when removing, the original is disconnected and the
                ' clone serves to find it again.
                Dim add As Midarel.Entity.IndoorSetting = current.Clone()
                '' 追加の場合.
                If isAdd Then
                    add.ModelID = _settings.ZoneSetting.GetNewUnitNo()   '' unique.
                    _settings.ZoneSetting.Add(add)                       '' 追加（主に図面情報構築の為）.
                    '' 接続.
                    ConnectIndoor(add)
                Else
                    '' 解除.
                    DisconnectIndoor(current)
                End If

                fakeIndoor.Add(add)
            Next no
        End If

        ' The previous rate is kept so that a failed check can restore it.
        Dim oldRate = MaxSelectionRate
        '' MaxSelectionRateはチェックメソッド内からも参照されるため先に処理.
        UpdateMaxSelectionRate()
        ' In automatic mode this call can change CapacityNo. Only MaxSelectionRate is restored on
        ' failure; CapacityNo keeps any change.
        Dim result = IsConnectingCapacity()
        If Not result = ConnectingResult.OK Then
            MaxSelectionRate = oldRate
        End If

        ' Undo: added clones are disconnected and removed from the zone, and removed originals are
        ' looked up by the clone's ModelID and reconnected.
        For Each indoor In fakeIndoor
            If isAdd Then
                '' ユニット解除.
                DisconnectIndoor(indoor)
                '' 削除.
                _settings.ZoneSetting.Remove(indoor)
            Else
                '' ユニット接続.
                Dim newIndoor As Midarel.Entity.IndoorSetting = _settings.ZoneSetting.GetIndoorSetting(indoor.ModelID)
                ConnectIndoor(newIndoor)
            End If
        Next

        '' 追加時にたとえ容量オーバーでも、一旦台数が減るなら追加を許す.
        If Not isAdd AndAlso result = ConnectingResult.OneByOne Then
            '' isAdd=False(引き抜き) and OneByOne → 追加対象のNoを引数に渡してないので追加OneByOneとしてでなくチェック.
            Return ConnectingResult.OK
        Else
            ' For a removal, OneByOne becomes OK because fewer units remain; every other result
            ' passes through.
            Return result
        End If
    End Function

    ''' <summary>
    ''' 最大選定台数を更新します。
    ''' </summary>
    Public Sub UpdateMaxSelectionRate()
        ' In automatic mode the current rate is passed to Saturate with MinSelection and
        ' MaxSelection as bounds; in manual mode it becomes MaxSelection. Both read the current
        ' connection, so this must run after the connection is in its final state.
        If Me.CapacityAuto Then
            '' 能力不足時は、max指定し、max未満であれば現状の値を維持する.
            Me.MaxSelectionRate = Midarel.Common.Util.NumberUtils.Saturate(Me.MaxSelectionRate, Me.MinSelection, Me.MaxSelection)
        Else
            Me.MaxSelectionRate = MaxSelection
        End If
    End Sub

    ''' <summary>
    ''' 接続可能容量の整合性を確認します。
    ''' </summary>
    ''' <returns>接続結果を返します。</returns>
    Private Function IsConnectingCapacity() As ConnectingResult
        '' 容量決定.
        If Not Me.CapacityAuto Then
            '' 手動の場合.
            '' 整合性を維持出来ない場合は、手動検証も必要.
            Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
            ' Manual mode only validates the stored capacity and never changes CapacityNo.
            Return CheckCapacity(capacity)

        Else
            '' 自動設定.
            '' 接続可能台数のインジケータ.
            Dim indicator As ConnectingResult = ConnectingResult.ExceedCapacity

            '' 接続可能容量をマッチング(HP小さい順).
            '' 接続しようとしている室内機が、既に接続している室内機よりも小さい馬力の場合のまま候補を進めてしまうと,
            '' 室外機の能力が足りているのに能力不足としてしまうため, 一旦接続しようとしている室内機が接続された状態を仮定する.
            Dim current As Midarel.Entity.OutdoorCapacity = Nothing
            ' Candidates are tried in the order GetCandidateCapacities yields, and the first one
            ' that passes both CheckCapacity and CheckDivideCapacity is taken.
            For Each candidate In Me.GetCandidateCapacities

                '' 接続結果を取得する.
                indicator = CheckCapacity(candidate)
                '' 能力不備でないなら抜ける.
                If indicator = ConnectingResult.OK AndAlso Me.CheckDivideCapacity(candidate) Then
                    current = candidate
                    Exit For
                End If
            Next

            ' After the loop the indicator holds the last CheckCapacity result; with no candidates
            ' it stays ExceedCapacity.
            If Not indicator = ConnectingResult.OK Then
                Return indicator
            ElseIf current Is Nothing Then
                ' Reached when the last CheckCapacity result was OK but no candidate passed the
                ' divide check.
                Return ConnectingResult.ExceedCapacity
            Else
                '' 機器容量単位の機器選定優先設定値に沿って接続容量の選定を行う
                Me.CapacityNo = GetCapacityNoByPriority(current)
                ' CapacityNo changes only here, to the priority-adjusted choice among capacities
                ' of equal horsepower.
                Return ConnectingResult.OK
            End If
        End If
    End Function

    ''' <summary>
    ''' 機器選定優先指定値に従った容量情報の選定を行います。
    ''' </summary>
    ''' <param name="selectedCapacity">選定された容量情報。</param>
    ''' <returns>選定容量No.</returns>
    ''' <remarks>
    ''' 自動選定された容量単位に於いて機種優先機能の指定が行われていれば,
    ''' 自動選定された容量単位中、機種優先機能指定条件の候補として最も優先なものを選択する。
    ''' </remarks>
    Private Function GetCapacityNoByPriority(selectedCapacity As Midarel.Entity.OutdoorCapacity) As Integer
        ' Stays the selected capacity when no alternative qualifies.
        Dim result = selectedCapacity.No

        ' Alternatives share the selected capacity's horsepower and cooling-only flag.
        Dim capacityList = _equipment.GetOutdoorSetCollection(UnitType, selectedCapacity.HorsePower, selectedCapacity.IsCoolingOnly).ToArray

        '' タイ製とシングル電源優先.
        Dim arraySelected As Midarel.Entity.OutdoorCapacity() = capacityList.Where( _
                                                                        Function(c) Me.PriorityThailand = c.IsMadeInThailand _
                                                                         AndAlso Me.PrioritySinglePhaseSelection = c.IsSinglePhase).ToArray

        ' Keeps the alternatives whose made-in-Thailand and single-phase flags both equal this
        ' unit's priority settings; if none match, all alternatives are used.
        Dim arr As Midarel.Entity.OutdoorCapacity() = If(arraySelected.Length = 0, capacityList, arraySelected)

        Dim currentSetLevel = selectedCapacity.SetLevel

        ' With PrioritySet on the highest SetLevel wins, otherwise the lowest, and ties move the
        ' choice to the later entry. Example: from selected level 1 with alternatives at 0, 1 and
        ' 2, on ends at level 2 and off ends at level 0.
        For Each candidateCapacity In arr
            If (Me.PrioritySet AndAlso currentSetLevel <= candidateCapacity.SetLevel) OrElse _
               (Not Me.PrioritySet AndAlso currentSetLevel >= candidateCapacity.SetLevel) Then
                result = candidateCapacity.No
                currentSetLevel = candidateCapacity.SetLevel
            End If
        Next candidateCapacity

        Return result
    End Function

    ''' <summary>
    ''' 指定された能力種類にマッチする、全ての容量を取得します。
    ''' </summary>
    ''' <returns>取得された容量一覧を返します。</returns>
    Private Function GetCandidateCapacities() As IEnumerable(Of Midarel.Entity.OutdoorCapacity)
        '' ユニット種別, 能力種類に合致する容量を取得.
        Dim items As IEnumerable(Of Midarel.Entity.OutdoorCapacity) = St.EquipmentEntityExtensions.GetCandidateOutdoorCapacities(_equipment, Me.UnitType, Me.CapacityNo, Me._baseSetting.IndoorSelectionMode)
        '' 冷房専用設定に基づいて候補を全て取得する.
        items = GetCandidateByCoolingOnly(items).ToArray()
        '' 単相3線優先設定に基づいて候補を全て取得する.
        items = GetCandidateByPhaseSystem(items).ToArray()

        ' Each filter is materialised with ToArray, so the later All and Where calls run over a
        ' fixed list.
        Return items
    End Function

    ''' <summary>
    ''' 冷房専用設定に基づいたマッチング情報がある場合、それらを全て返します。
    ''' </summary>
    ''' <param name="capacities">マッチングされる容量一覧。</param>
    ''' <returns>マッチング成功時、一覧に含まれた冷房専用と一致する容量一覧をすべて返します。</returns>
    Private Function GetCandidateByCoolingOnly(capacities As IEnumerable(Of Midarel.Entity.OutdoorCapacity)) As IEnumerable(Of Midarel.Entity.OutdoorCapacity)
        '' 全てが冷房専用容量 または 全てが冷房専用容量でない時、渡された一覧をそのまま返す
        If capacities.All(Function(capacity) capacity.IsCoolingOnly) OrElse capacities.All(Function(capacity) Not capacity.IsCoolingOnly) Then
            ' A list that is all cooling-only or all heat pump needs no choice and is returned
            ' unchanged; an empty list also passes here.
            Return capacities
        End If

        '' 優先設定が行われていれば、OR抽出を行う
        '' そうでなくとも、候補が存在するならOR抽出を行う
        '' マルメSの購読が冷房専用.
        If _settings.OptionSetting.Specify.PriorityCoolingOnly AndAlso capacities.Any(Function(c) c.IsCoolingOnly) Then
            ' In a mixed list, the PriorityCoolingOnly option keeps only cooling-only capacities;
            ' otherwise only the others are kept.
            Return capacities.Where(Function(c) c.IsCoolingOnly)
        Else
            Return capacities.Where(Function(capacity) Not capacity.IsCoolingOnly)
        End If
    End Function

    ''' <summary>
    ''' 単相3線優先設定に基づいたマッチング情報がある場合、それらを全て返します。
    ''' </summary>
    ''' <param name="capacities">マッチングされる容量一覧。</param>
    ''' <returns>マッチング成功時、一覧に含まれた単相3線優先設定と一致する容量一覧をすべて返します。</returns>
    Private Function GetCandidateByPhaseSystem(capacities As IEnumerable(Of Midarel.Entity.OutdoorCapacity)) As IEnumerable(Of Midarel.Entity.OutdoorCapacity)
        '' 全てが単相3線 または 全てが単相3線でない時、渡された一覧をそのまま返す.
        If capacities.All(Function(capacity) capacity.IsSinglePhase) OrElse capacities.All(Function(capacity) Not capacity.IsSinglePhase) Then
            ' A mixed list keeps the capacities whose single-phase flag equals
            ' PrioritySinglePhaseSelection; uniform lists pass through unchanged.
            Return capacities
        End If

        '' OR抽出: 単相3-yphase 優先設定一致.
        Return capacities.Where(Function(c) c.IsSinglePhase = Me.PrioritySinglePhaseSelection)
    End Function

    ''' <summary>
    ''' FSユニット接続を考慮し、今継がる事がだ来る終端能力を取得します。
    ''' </summary>
    Public Function GetCapacityAsFarAsRequestable() As Midarel.Entity.OutdoorCapacity

        '' 瞬間最大を返し.
        '' チェックを行うのに更新を行う事が恐怖だ.

        Dim newCapacity As Midarel.Entity.OutdoorCapacity = Nothing
        ' Fallback when nothing passes. In Normal selection mode it is overwritten on every pass,
        ' so it ends as the last candidate tried; in other modes it is the first.
        Dim defaultCapacity As Midarel.Entity.OutdoorCapacity = Nothing

        '' 接続できるもの.
        For Each capacity As Midarel.Entity.OutdoorCapacity In Me.GetCandidateCapacities
            '' 最初に評価するもの.
            '' 自動選定時. + デフォルト機器容量オブジェクトが存在しない場合までに見つかった先頭のもの.
            '' 手動時    : 先頭のもの.
            If Me.IndoorSelectionMode = Midarel.IndoorSelectionMode.Normal OrElse defaultCapacity Is Nothing Then
                defaultCapacity = capacity
            End If

            ' Same acceptance rule as IsConnectingCapacity, but CapacityNo is not touched.
            If CheckCapacity(capacity) = ConnectingResult.OK AndAlso CheckDivideCapacity(capacity) Then
                '' 接続できるもの.
                newCapacity = capacity
                Exit For
            End If
        Next

        '' 接続できるものが見つからない場合.
        If newCapacity Is Nothing Then
            ' The lookup below reads newCapacity, so the candidate list must hold at least one
            ' capacity.
            newCapacity = defaultCapacity
        End If

        '' １つに絞り込む.
        Dim list = _equipment.GetOutdoorSetCollection(UnitType, newCapacity.HorsePower, GetMaxConnection(newCapacity), newCapacity.IsCoolingOnly)
        ' Alternatives share the horsepower, maximum connection count and cooling-only flag. With
        ' PrioritySet on, an item replaces the choice only with a higher SetLevel; with it off, an
        ' equal or lower SetLevel replaces it.
        Dim setLevel As Integer = newCapacity.SetLevel
        For Each item As Midarel.Entity.OutdoorCapacity In list
            '' ユーザーの優先順位設定を考慮する.
            If PrioritySet = (setLevel < item.SetLevel) Then
                newCapacity = item
                setLevel = item.SetLevel
            End If
        Next

        Return newCapacity
    End Function

#End Region

#Region "Is, Can"

    ''' <summary>室内機が１台でも直接接続されているか返す.</summary>
    ''' <returns>室内機が１台でも直接接続されていればtrue.</returns>
    Public Function IndoorConnectedAtFirst() As Boolean
        ' A direct connection is recognised by the indoor's DrawParentKey starting with "O".
        Return (From indoor As Midarel.Entity.IndoorSetting In Me.ConnectedIndoorSetting
                Where indoor.DrawParentKey.StartsWith("O")
                Select indoor).Any
    End Function

    ''' <summary>外気処理ユニット の不許可状態での接続有無を返します。</summary>
    ''' <returns>外気処理ユニットが1台でも接続されていれば True。</returns>
    Public Function IsConnectedFreshAir() As Boolean
        ' This check and the similar ones below scan the resolved connected indoors for one model
        ' type and stop at the first match.
        Return Me.IsConnectedIndoorModelType(ModelTypes.DummyAe200)
    End Function

    ''' <summary>ダイレクト延長ユニット DX-IF の不許可状態での接続有無を返します。</summary>
    ''' <returns>DX-IFが1台でも接続されていれば True。</returns>
    Public Function IsConnectedDirectExpansion() As Boolean
        Return Me.IsConnectedIndoorModelType(ModelTypes.DirectExpandedIF)
    End Function

    ''' <summary>隠蔽ダクト を接続しているか返します。</summary>
    ''' <returns>隠蔽ダクト が1台でも接続されていれば True。</returns>
    Public Function IsConnectedConcealedDuct() As Boolean
        Return Me.IsConnectedIndoorModelType(ModelTypes.ConcealedDuct)
    End Function

    ''' <summary>温水接続ユニット を接続しているか返します。</summary>
    ''' <returns>温水接続ユニットが1台でも接続されていれば True。</returns>
    Public Function IsConnectedHotWaterModule() As Boolean
        Return Me.IsConnectedIndoorModelType(ModelTypes.HotWaterModule)
    End Function

    ''' <summary>DX-IF のRAタイプが容量規格値をオーバーしているか返します。</summary>
    ''' <returns>容量規格値をオーバーしていれば True。</returns>
    Public Function ContainsOverBoundaryDxIFRA() As Boolean
        ' With no connections there is nothing that could exceed the boundary.
        If Me.ConnectedIndoorNo.IsEmpty() Then
            Return False
        End If

        Dim allowableManager = New Manager.AllowableManager()
        ' If a boundary is defined for this unit type, any connected ControlBox with MainPower
        ' above it makes the result True; no boundary gives False.
        Return allowableManager.GetBoundaryCapacityAllowableForDxIFRA(Me.UnitType).Match(Of Boolean)( _
            Function(boundary) Me.ConnectedIndoorDetails.Any(Function(d) d.ModelType = ModelTypes.ControlBox AndAlso boundary < d.MainPower), _
            Function() False)
    End Function

    ''' <summary>DX-IF の０－１０タイプが１台だけ接続されているかを返します。</summary>
    ''' <returns>DX-IF の０－１０タイプが１台だけ接続されていれば True。</returns>
    Public Function IsConnectedOneByOneDxIF0to10() As Boolean
        '' １台目のタイプを取得.
        Dim first = Me.ConnectedIndoorSetting.ToArray()
        ' Nullable so that an empty list yields no type; GetValueOrDefault then gives the
        ' enumeration's zero value, and the length test already requires exactly one unit.
        Dim firstModelType As ModelTypes? = If(first.Length > 0, first(0).ModelType, Nothing)
        Return first.Length = 1 AndAlso firstModelType.GetValueOrDefault = ModelTypes.DirectExpandedIFRA10
    End Function

    ''' <summary>
    ''' 指定モデルタイプの接続を保持しているかを返します。
    ''' </summary>
    ''' <param name="modelType">確認モデルタイプ。</param>
    ''' <returns>接続されているモデルタイプが存在する時、true.</returns>
    Private Function IsConnectedIndoorModelType(modelType As ModelTypes) As Boolean
        For Each indoor As Midarel.Entity.IndoorSetting In Me.ConnectedIndoorSetting()
            If indoor.ModelType = modelType Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 指定された接続納室内機リストが、いずれも接続可能であるか否かを返します。
    ''' </summary>
    ''' <param name="connectingIndoors">検証される室内機リスト。</param>
    ''' <returns>含有の室内機リストの内、いずれかが規定値において未合致の場合、false.</returns>
    Public Function IsConnectableIndoorCollection(connectingIndoors As IEnumerable(Of Midarel.Entity.IndoorSetting)) As Boolean
        ' Every indoor must pass IsConnectableIndoorModel, and its capacity's UnitType flags must
        ' contain all bits of this UnitType. For flags 6, the type 4 passes because 6 And 4 is 4,
        ' while 8 fails because 6 And 8 is 0. An empty collection gives True.
        Return _
            connectingIndoors.Select(Function(indoor) New IndoorDetails(indoor, _settings, _equipment)).All( _
                Function(indoor As IndoorDetails) Me.IsConnectableIndoorModel(indoor.ModelType) AndAlso (indoor.Capacity.UnitType And UnitType) = UnitType)
    End Function

    ''' <summary>
    ''' 指定されたモデルタイプが、接続可能であるか否か返します。
    ''' </summary>
    ''' <param name="connectingType">検証されるモデルタイプ。</param>
    ''' <returns>モデルタイプが接続可能であれば、true.</returns>
    Public Function IsConnectableIndoorModel(connectingType As ModelTypes) As Boolean
        '' 室内機選定方法.
        If Me._baseSetting.IndoorSelectionMode = Midarel.IndoorSelectionMode.Lineup Then
            '' リニュー品.
            Return connectingType = ModelTypes.DummyAe200
        ElseIf Me._baseSetting.IndoorSelectionMode = Midarel.IndoorSelectionMode.ModelSelect Then
            ' Lineup and ModelSelect modes each admit exactly one model type and skip the
            ' remaining rules.
            Return connectingType = ModelTypes.DirectExpandedIFRA10
        End If

        ' Rules apply in order and the first one that matches decides, so a type allowed by
        ' ConnectableSameRefrigerant is accepted even when fresh air, DX-IF or hot water units are
        ' connected. Single needs exactly one resolved connected setting.
        If Me.IndoorOneByOne Then
            '' 自身が1台のみを許容するモデルタイプならば、それと同一の接続のみ許容.
            Return connectingType = ConnectedIndoorSetting.Single.ModelType
        ElseIf connectingType.ConnectableSameRefrigerant Then
            '' 同一冷媒であれば許可されている.
            Return True
        ElseIf Me.IsConnectedFreshAir Then
            '' 外気処理ユニット が既に接続されている.
            '' 外気処理ユニット のみが許可される.
            Return connectingType = ModelTypes.DummyAe200

        ElseIf Me.IsConnectedDirectExpansion Then
            '' ダイレクト延長ユニット DX-IF が既に接続されている.
            '' ダイレクト延長ユニット DX-IF のみが許可される.
            Return connectingType = ModelTypes.DirectExpandedIF

        ElseIf Me.IsConnectedHotWaterModule Then
            '' 温水熱源ユニット が既に接続されている.
            '' 温水接続ユニットのみが許可される.
            Return connectingType = ModelTypes.HotWaterModule

        ElseIf connectingType = ModelTypes.DummyAe200 Then
            '' 自分が接続される側なら, 機器が外気処理ユニットの強制サポートに合っているか.
            Return Me.UnitType.IsSupportingFreshAir

        ElseIf connectingType = ModelTypes.DirectExpandedIFRA10 Then
            ' DX-IF0to10の時はどれもNG
            Return False
        End If

        ' Any type not caught by the rules above is allowed.
        Return True

    End Function

    ''' <summary>
    ''' 式中央コントローラが接続されているかどうかを取得します。
    ''' </summary>
    ''' <returns>接続されていればtrueを返します。</returns>
    Public Function IsConnectedCentralController() As Boolean
        ' Searches the compliant, central and on/off controller settings together; one that
        ' reports this unit number as connected is enough.
        Return _settings.CentralControllerSetting.CompliantSettings.Concat(_settings.CentralControllerSetting.CentralSettings).Concat(_settings.CentralControllerSetting.OnOffSettings).Any(Function(o) o.IsConnected(No))
    End Function

    ''' <summary>
    ''' 温水状態を取得します。
    ''' </summary>
    ''' <returns>温水状態を返します。</returns>
    Public Function GetHotWaterOperationState() As HotWaterOperationState
        ' Pairs the presence of a hot water module with this unit's HotWaterSimultaneity flag.
        Return New HotWaterOperationState(Me.IsConnectedHotWaterModule, Me.HotWaterSimultaneity)
    End Function

    ''' <summary>
    ''' 接続している室内機容量HPを配列として返します。
    ''' </summary>
    Private Function GetConnectedIndoorCapacities() As IEnumerable(Of IndoorCapacityRank)
        '' 室内機モデルタイプと容量HPの同一を除外して返す.
        Return Me.ConnectedIndoorDetails.Select(Function(indoor) New IndoorCapacityRank(indoor.ModelType, indoor.CapacityName)).Distinct()
    End Function

    ''' <summary>
    ''' 冷房専用タイプか否かを取得します。
    ''' </summary>
    ''' <returns>冷房専用タイプの場合、true.</returns>
    Public Function IsCoolingOnly() As Boolean
        '' 機器情報 より取得
        Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
        '' 機器容量が見つからない場合
        If capacity Is Nothing Then
            Return False
        End If

        '' 冷房専用かを返す
        '' Trueの場合暖房無し Falseの場合暖房有り
        Return capacity.IsCoolingOnly
    End Function

    ''' <summary>
    ''' 暖房を出力するかの判定を行う.
    ''' </summary>
    ''' <returns>冷房専用優先設定でなく, 冷房専用タイプでない場合true.</returns>
    Public Function IsOutputHeating() As Boolean
        '' 冷房専用: false
        '' 冷暖房共用: true
        Return Not Me._settings.OptionSetting.Specify.PriorityCoolingOnly AndAlso Not Me.IsCoolingOnly()
    End Function

    ''' <summary>
    ''' 推奨する高さを超えた位置で室外機が設置されていないか.
    ''' </summary>
    Public Function IsDistrustOutdoorHeight() As Boolean
        '' 室外機の上接続でない場合.
        If Me.OutdoorUnitPosition <> UnitPosition.Upper Then
            ' Only a unit positioned Upper is checked; GetMaxHeightOutdoor gives 0 for a single
            ' module.
            Return False
        End If

        '' 室外機の高さが推奨する基準を超えていたらtrueを返す.
        Return Me.GetMaxHeightOutdoor > Me.DistrustHeight
    End Function

    ''' <summary>
    ''' 推奨する高さを超えた位置で室内機が設置されていないか.
    ''' </summary>
    Public Function IsDistrustIndoorHeight() As Boolean
        '' 室外機の上接続でない場合.
        If Me.OutdoorUnitPosition <> UnitPosition.Upper Then
            Return False
        End If

        ' Both start at 0, so with no downward units minValue stays 0, and likewise maxValue with
        ' no upward units.
        Dim minValue = 0.0
        Dim maxValue = 0.0

        For Each unit In Me.ConnectedIndoorSetting
            '' いづれかの室内機の高低差が推奨基準を超えていればtrueを返す.
            If unit.HeightDiff < 0.0 Then
                '' 下向.
                minValue = Math.Min(minValue, unit.HeightDiff)
            ElseIf 0.0 < unit.HeightDiff Then
                '' 上向.
                maxValue = Math.Max(maxValue, unit.HeightDiff)
            End If
        Next unit

        ' Both extremes are measured from the highest module difference. Example: module maximum
        ' 2, indoor differences -30 and 10, threshold 25: 2 minus -30 is 32, which exceeds 25, so
        ' the result is True.
        Return (Math.Abs(GetMaxHeightOutdoor() - minValue) > Me.DistrustHeight) OrElse (Math.Abs(GetMaxHeightOutdoor() - maxValue) > Me.DistrustHeight)
    End Function

#End Region

#Region "Supported"

    ''' <summary>
    ''' 接続している室内機がリニュー品か判別します。
    ''' </summary>
    ''' <returns>リニュー品の場合trueを返します。</returns>
    Public Function IsConnectedSupportIndoorModel() As Boolean
        ' Checks every connected indoor; with none connected the result is True.
        Return Me.IsSupportableIndoorModel(Me.ConnectedIndoorDetails)
    End Function

    ''' <summary>
    ''' 指定された室内機No.がリニュー品か判別します。
    ''' </summary>
    ''' <param name="indoorNumbers">判別する室内機の一覧。</param>
    ''' <returns>渡されたすべての室内機がリニュー品の場合trueを返します。</returns>
    Public Function IsSupportableIndoorModel(indoorNumbers As IEnumerable(Of Integer)) As Boolean
        ' Numbers that do not resolve are dropped before the check.
        Dim indoors = indoorNumbers.Select(Function(no) _settings.ZoneSetting.GetIndoorSetting(no)).Where(Function(indoor) Not indoor Is Nothing)
        Return Me.IsSupportableIndoorModel(indoors.Select(Function(indoor) New IndoorDetails(indoor, _settings, _equipment)))
    End Function

    ''' <summary>
    ''' 指定された室内機がリニュー品か判別します。
    ''' </summary>
    ''' <param name="indoorSettings">判別する室内機の一覧。</param>
    ''' <returns>渡されたすべての室内機がリニュー品の場合trueを返します。</returns>
    Public Function IsSupportableIndoorModel(indoorSettings As IEnumerable(Of Midarel.Entity.IndoorSetting)) As Boolean
        Return Me.IsSupportableIndoorModel(indoorSettings.Select(Function(indoor) New IndoorDetails(indoor, _settings, _equipment)))
    End Function

    ''' <summary>
    ''' 指定された室内機がリニュー品か判別します。
    ''' </summary>
    ''' <param name="indoorDetails">判別する室内機の一覧。</param>
    ''' <returns>渡されたすべての室内機がリニュー品の場合trueを返します。</returns>
    Public Function IsSupportableIndoorModel(indoorDetails As IEnumerable(Of IndoorDetails)) As Boolean
        '' 1台でもリニュー品以外が存在する場合、混載不可.
        For Each indoor In indoorDetails
            ' Each indoor must pass IsSelectedSupportModel for this unit type and phase; the loop
            ' stops at the first failure, and an empty list gives True.
            If Not indoor.IsSelectedSupportModel(Me.UnitType, Me.PhaseSystem) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' PMV(CPU-HF10PA/CPU-SA)を接続しているかを取得します。
    ''' </summary>
    ''' <returns>1台でもPMVが接続されている場合trueを返します。</returns>
    Public Function IsConnectedPmv() As Boolean
        '' 1台でもPMV接続であれば
        For Each indoor In Me.ConnectedIndoorSetting()
            If indoor.IsPmv() Then
                Return True
            End If
        Next indoor

        Return False
    End Function

    ''' <summary>
    ''' 一番目の管長の位置に関する条件を満たしているかを取得します。
    ''' </summary>
    ''' <returns>一番目の管長の位置に関する条件を満たしていない場合、true.</returns>
    Public Function IsExceedHorsepowerHeaderToFirstBranch() As Boolean
        ' Negates the allowable check, so True means the horsepower rule for the first header is
        ' not met.
        Dim allowableManager = New Manager.AllowableManager()
        '' 現在の設定では発展分岐HPのみチェックが違う.
        Return Not allowableManager.IsConnectableFirstHeaderHorsepower(Me.UnitType, Me.IsConnectedPmv, Me.PhaseSystem, Me.HorsePower)
    End Function

    ''' <summary>
    ''' 一番目の管長に関する条件を満たしているかを取得します。
    ''' </summary>
    ''' <returns>一番目の管長に関する条件を満たしている場合、true.</returns>
    Public Function IsConnectedHeaderToFirstBranch() As Boolean
        ' Children come from the map repository, and only the first child counts: it must be a
        ' joint with branch 4 or 8.
        Dim map = New Midarel.St.Controller.MapRepository(Me._settings, Me._equipment)
        '' 下層にいる機器種別.
        Dim children = New List(Of IUnit)(map.GetChildren(Me, False))
        '' ない場合.
        If children.Count = 0 Then
            Return False
        End If

        Dim existChild = Function() As Boolean
                             '' 下層の最初の機器が存在する.
                             '' ジョイントの中でも発展系の場合.
                             Dim first As IUnit = children(0)
                             Return first.UnitDataType = St.DataType.Joint AndAlso (first.Branch = 4 OrElse first.Branch = 8)
                         End Function
        Return existChild.Invoke()
    End Function

    ''' <summary>
    ''' 必要能力以上の容量で接続を許可するか否か返します。
    ''' </summary>
    ''' <returns>必要能力以上の容量で接続を許可する場合、true.</returns>
    Private Function IsPermitedOverCapacitySelection() As Boolean
        '' 自動選定においてのみの機能.
        '' ONの場合, 機器選定テーブル最大台数による制限は無い.
        Return (Not _settings.OptionSetting.Specify.HorsepowerCheck _
            AndAlso Not Me.CapacityAuto AndAlso _settings.OptionSetting.Condition.PermitOverCapacitySelection)
    End Function

    ''' <summary>
    ''' 範囲内であるかを取得します。
    ''' </summary>
    Public Function WithinConnectedRate() As Boolean
        ' Compares ConnectedRate with MinSelection and MaxSelection, the latter including
        ' ConnectingMargin.
        Return Midarel.St.Range.Within(Me.ConnectedRate, Me.MinSelection, Me.MaxSelection)
    End Function

    ''' <summary>
    ''' 接続を試行できるかを取得します。
    ''' </summary>
    ''' <returns>現在の設定で接続出来る場合、true.</returns>
    Public Function CanAttemptConnect() As Boolean
        ' Automatic selection and permitted over-capacity skip the count. Otherwise the current
        ' count must be below MaxConnection, which is 0 when there is no catalogue entry.
        Return Me.CapacityAuto OrElse Me.IsPermitedOverCapacitySelection OrElse _
                Me._baseSetting.ConnectedIndoor.Count < Me.MaxConnection
    End Function

    ''' <summary>
    ''' サポートしていない室内機を切り離す
    ''' </summary>
    Public Sub DisconnectNotSuppored()
        '' リニュー品で対応出来ない場合, 切り離す.
        For Each indoor In Me.ConnectedIndoorDetails
            ' The wrapper list is built before the loop, so disconnecting inside it does not
            ' disturb the iteration.
            If Not indoor.IsSelectedSupportModel(Me.UnitType, Me.PhaseSystem) Then
                Me.DisconnectIndoor(indoor.No)
            End If
        Next indoor
    End Sub

    ''' <summary>
    ''' サポートしていないものを削除する
    ''' </summary>
    Public Sub RemoveNotSupported()
        '' リニュー品で対応出来ない場合, 削除する.
        For Each indoorSetting In Me.ConnectedIndoorSetting
            ' Each unsupported unit is disconnected, which resets its drawing fields, and is then
            ' removed from the zone.
            Dim indoor = New IndoorDetails(indoorSetting, Me._settings, Me._equipment)
            If Not indoor.IsSelectedSupportModel(Me.UnitType, Me.PhaseSystem) Then
                Me.DisconnectIndoor(indoorSetting)
                Me._settings.ZoneSetting.Remove(indoorSetting)
            End If
        Next indoorSetting
    End Sub

#End Region

#Region "調整"

    ''' <summary>
    ''' Scales a rating by MaxSelectionRate percent and passes the product through RoundHarf with 2.
    ''' Example: 28.0 at 130 percent gives 36.4.
    ''' </summary>
    Private Function ApplyRate(x As Double) As Double
        Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(x * Me.MaxSelectionRate / 100, 2)
    End Function

    ''' <summary>
    ''' 指定された機器容量情報に於いて能力を満たしているか、接続可能かを取得します。
    ''' </summary>
    ''' <param name="capacity">検証される容量情報。</param>
    ''' <returns>接続結果を返します。</returns>
    Private Function CheckCapacity(capacity As Midarel.Entity.OutdoorCapacity) As ConnectingResult
        '' 台数制御表の適用.
        If Me.IsPermitedOverCapacitySelection Then
            '' 台数チェック無し.
            Return ConnectingResult.OK
        ElseIf Me.GetMaxConnection(capacity) < Me.ConnectedIndoorNo.Count Then
            '' 台数超過.
            Return ConnectingResult.TooMany
        End If

        '' 詳細なチェック.
        '' 能力超過しているか.
        '' 許容値を超える過小選定は要求能力のチェックで行う.
        If _settings.OptionSetting.Specify.HorsepowerCheck Then
            '' 馬力によるチェック.
            If Midarel.St.Util.DoubleUtils.NearlyGreater(Me.ConnectedTotalSelectedHp, ApplyRate(capacity.HorsePower)) Then
                '' 馬力超過.
                Return ConnectingResult.ExceedCapacity
            End If
        Else
            '' 選定能力によるチェック.
            '' 自動選択OFFの場合は選定率を適用する.
            Dim totalCapacityCooling = Me.ConnectedTotalSelectionCoolingCapacity
            ' Under the horsepower check, the branch above compares selection horsepower with
            ' catalogue horsepower at the current rate, e.g. 13.5 HP against 10 HP at 130 percent
            ' (13.0) exceeds.
            Dim selectionCapacityCooling = Me.GetUsableCoolingCapacity(capacity)
            ' Here the cooling selection total is compared with the usable cooling at the current
            ' rate, e.g. 32.0 against 28.0 at 110 percent (30.8) exceeds.
            If Midarel.St.Util.DoubleUtils.NearlyGreater(totalCapacityCooling, ApplyRate(selectionCapacityCooling)) Then
                Return ConnectingResult.ExceedCapacity
            End If
        End If

        '' 要求能力超過しているか.
        '' 自動選定の場合は選定率を適用しない.
        '' 許容値を超える過小選定をExceedCapacityとする.
        If Me._settings.OptionSetting.Condition.UseBuildingDiversity OrElse Me._settings.OptionSetting.Condition.UseLoadSharing Then
            ' With building diversity or load sharing, the required total divided by the diversity
            ' multiplier must not exceed the revised capacity, e.g. 33 kW required at 10 percent
            ' diversity counts as 30 kW.
            If Midarel.St.Util.DoubleUtils.NearlyGreater(Me.ConnectedTotalRequiredCoolingCapacity / Me.GetDiversityRatio, Me.GetReviseCoolingCapacity(capacity)) Then
                Return ConnectingResult.ExceedCapacity
            End If
            ' Heating demand is checked only when the capacity can heat.
            If Not capacity.IsCoolingOnly AndAlso Midarel.St.Util.DoubleUtils.NearlyGreater(Me.ConnectedTotalRequiredHeatingCapacity / Me.GetDiversityRatio, Me.GetReviseHeatingCapacity(capacity)) Then
                Return ConnectingResult.ExceedCapacity
            End If
        End If

        '' ワンバイワンの都合上, TypeNameの上では通らないケースがある.
        If Me.HasConnectedOneByOneError(capacity.HorsePower) Then
            ' One-by-one errors are reported last, after the count and capacity checks have
            ' passed.
            Return ConnectingResult.OneByOne
        End If

        Return ConnectingResult.OK
    End Function

    ''' <summary>
    ''' 現在の容量に於いて、ワンバイワンタイプの機器で複数台接続によるエラーが発生しているか.
    ''' </summary>
    Public Function HasConnectedOneByOneError() As Boolean
        Return Me.HasConnectedOneByOneError(Me.HorsePower)
    End Function

    ''' <summary>
    ''' 渡された室外機馬力に於いて、ワンバイワンタイプの機器で複数台接続によるエラーが発生しているか.
    ''' </summary>
    ''' <param name="horsepower">室外機馬力.</param>
    Private Function HasConnectedOneByOneError(horsepower As Double) As Boolean
        '' ワンバイワン接続可能な機器種別はエラーとしない.
        If Me.UnitType.IsConnectableOneByOne Then
            Return False
        End If
        '' 室内機1台で室外機の馬力以上の場合をエラーとする.
        Return Me.ConnectedIndoorNo.Count = 1 AndAlso Me.ConnectedTotalHp >= horsepower
    End Function

    ''' <summary>
    ''' 割振能力に於いて能力を満たしているか、接続可能かを取得します。
    ''' </summary>
    Public Function CheckDivideCapacity() As Boolean
        ' No temporary change: checks the current capacity against the current connection.
        Return Me.CheckDivideCapacity(Nothing, False)
    End Function

    ''' <summary>
    ''' 割振能力に於いて能力を満たしているか、接続可能かを取得します。
    ''' </summary>
    ''' <param name="indoorNo">接続する室内機番号。</param>
    ''' <param name="isAdd">追加、削除の処理トリガーか否か。</param>
    Public Function CheckDivideCapacity(indoorNo As IEnumerable(Of Integer), isAdd As Boolean) As Boolean
        '' 仮の室内機を生成する.
        Dim verifyConnected As New List(Of Midarel.Entity.IndoorSetting)

        '' 複数対応.
        If isAdd Then
            '' 仮で室内機を追加する.
            AddFakeIndoor(indoorNo, verifyConnected)

        Else
            '' 仮で室内機を削除する.
            RemoveFakeIndoor(indoorNo, verifyConnected)
        End If

        ' The check runs on the current CapacityNo while the temporary units are in place, and
        ' RestoreFakeIndoor undoes them before the result is returned.
        Dim temp = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
        Dim result = CheckDivideCapacity(temp)

        RestoreFakeIndoor(isAdd, verifyConnected)

        Return result
    End Function

    ''' <summary>
    ''' 割振能力に於いて能力を満たしているか、接続可能かを取得します。
    ''' </summary>
    ''' <param name="capacity">検証される容量情報。</param>
    ''' <returns>接続結果を返します。</returns>
    Private Function CheckDivideCapacity(capacity As Midarel.Entity.OutdoorCapacity) As Boolean
        '' 台数制御表の適用.
        If Me.IsPermitedOverCapacitySelection Then
            '' 台数チェック無し.
            Return True
        ElseIf Me._settings.OptionSetting.Condition.UseLoadSharing Then
            '' ロードシェアリングの場合の特殊処理で,
            '' 過小能力のチェックはここでは行われない(CheckCapacityメソッドで行われる)
            Return True
        End If

        ' The SLC values are computed once per capacity and compared with each connected indoor;
        ' the first indoor over its divided capacity fails the check.
        Dim coolingSlc = Me.GetCoolingSlc(capacity)
        Dim heatingSlc = Me.GetHeatingSlc(capacity)
        For Each indoor As IndoorDetails In Me.ConnectedIndoorDetails
            '' 割振能力を満たしているか.
            '' 自動選定の場合は選定率を適用しない.
            '' 過大能力をExceedDivideCapacityとし, 許容値を超える過小選定時は要求能力のチェックで行う.
            If indoor.IsOverDivideCapacity(coolingSlc, heatingSlc, capacity.IsCoolingOnly()) Then
                Return False
            End If
        Next indoor
        Return True
    End Function

    ''' <summary>割振能力, 冷房アクチュエータ値を返します。</summary>
    ''' <returns>割振能力, 冷房アクチュエータ値。</returns>
    Public Function GetCoolingSlc() As Double
        '' 機器情報 より取得
        Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
        Return Me.GetCoolingSlc(capacity)
    End Function

    ''' <summary>
    ''' 割振能力, 冷房アクチュエータ値を返します。
    ''' </summary>
    ''' <param name="capacity">機器容量情報.</param>
    Private Function GetCoolingSlc(capacity As Midarel.Entity.OutdoorCapacity) As Double
        '' 存在する補正能力値を取得.
        '' 機器オブジェクトが未指定の場合これをもってエラーとする.
        Dim reviseCapacity As Double = Me.GetReviseCoolingCapacity(capacity)

        '' 自動接続オンの時標準選定率適用は行わない.
        '' Coolingの時C-Vの要素一致比率.
        If Not _settings.OptionSetting.Specify.HorsepowerCheck Then
            ' Without the horsepower check the revised capacity is scaled by the current rate,
            ' e.g. 28.0 at 120 percent becomes 33.6 before the SLC division.
            reviseCapacity *= Me.MaxSelectionRate / 100
        End If
        ' Divides by the corrected connected total when building diversity is on, otherwise by the
        ' uncorrected total.
        Return Me.GetSlc(reviseCapacity, If(Me._settings.OptionSetting.Condition.UseBuildingDiversity, Me.ConnectedTotalReviseCoolingCapacity, Me.ConnectedTotalCoolingCapacity))
    End Function

    ''' <summary>割振能力, 暖房アクチュエータ値を返します。</summary>
    ''' <returns>割振能力, 暖房アクチュエータ値。</returns>
    Public Function GetHeatingSlc() As Double
        '' 機器情報 より取得
        Dim capacity = _equipment.GetOutdoorCapacity(UnitType, CapacityNo)
        Return Me.GetHeatingSlc(capacity)
    End Function

    ''' <summary>
    ''' 割振能力, 暖房アクチュエータ値を返します。
    ''' </summary>
    ''' <param name="capacity">機器容量情報.</param>
    Private Function GetHeatingSlc(capacity As Midarel.Entity.OutdoorCapacity) As Double
        '' 存在する補正能力値を取得.
        '' 機器オブジェクトが未指定の場合これをもってエラーとする.
        Dim reviseCapacity As Double = Me.GetReviseHeatingCapacity(capacity)

        '' 自動接続オンの時標準選定率適用は行わない.
        '' Heatingの時C-Vの要素一致比率.
        If Not _settings.OptionSetting.Specify.HorsepowerCheck Then
            ' Same rate scaling as the cooling SLC.
            reviseCapacity *= Me.MaxSelectionRate / 100
        End If
        Return Me.GetSlc(reviseCapacity, If(Me._settings.OptionSetting.Condition.UseBuildingDiversity, Me.ConnectedTotalReviseHeatingCapacity, Me.ConnectedTotalHeatingCapacity))
    End Function

    ''' <summary>
    ''' ダイバーシティ比率を取得します。
    ''' </summary>
    Private Function GetDiversityRatio() As Double
        ' Turns the building diversity percentage into a multiplier, e.g. 10 gives 1.1; without
        ' building diversity the multiplier is 1.
        Dim diversityRatio As Double = If(_settings.OptionSetting.Condition.UseBuildingDiversity, (_settings.OptionSetting.Condition.BuildingDiversityRate / 100 + 1), 1)
        Return diversityRatio
    End Function

    ''' <summary>
    ''' 補正能力とある接続状態から割振能力を取得します。
    ''' </summary>
    Private Function GetSlc(reviseCapacity As Double, connectedTotalCapacity As Double) As Double
        ' The ratio is revised capacity over connected capacity times the multiplier, capped at 1.
        ' Example: 20 over 25 at 1.1 gives 0.88, and 30 over 25 gives 1.
        Dim diversityRatio = Me.GetDiversityRatio()

        '' 割振能力として適用.
        '' 計算結果>1 の場合は 1.
        Dim rate As Double = reviseCapacity / (connectedTotalCapacity) * diversityRatio

        Return If(rate > 1, 1, rate)
    End Function

    ''' <summary>
    ''' 機器配下の最大高さを取得します。
    ''' </summary>
    ''' <returns>機器配下の最大高さ。(ABCDのうち)
    ''' </returns>
    Public Function GetMaxHeightOutdoor() As Double
        ' A single module returns Nothing, which for a Double is 0.
        If Me.Combination.Count < 2 Then
            Return Nothing
        End If

        ' Starts from AB even when it is negative, so unlike MaxHeightDiff the result can fall
        ' below 0.
        Dim result As Double = Me.HightAB
        If (Me.Combination.Count >= 3) AndAlso (result < Me.HightAC) Then
            result = Me.HightAC
        End If
        If (Me.Combination.Count >= 4) AndAlso (result < Me.HightAD) Then
            result = Me.HightAD
        End If

        Return result
    End Function

    ''' <summary>
    ''' 機器配下の最小高さを取得します。
    ''' </summary>
    ''' <returns>機器配下の最小高さ。(ABCDのうち)
    ''' </returns>
    Public Function GetMinHeightOutdoor() As Double
        If Me.Combination.Count < 2 Then
            Return 0.0
        End If

        ' Minimum counterpart: AB, then AC and AD as far as the module count allows.
        Dim result As Double = Me.HightAB
        If (Me.Combination.Count >= 3) AndAlso (result > Me.HightAC) Then
            result = Me.HightAC
        End If
        If (Me.Combination.Count >= 4) AndAlso (result > Me.HightAD) Then
            result = Me.HightAD
        End If

        Return result
    End Function

    ''' <summary>
    ''' 接続されている室内機の最大高さを取得します。
    ''' </summary>
    Public Function GetMaxHeightConnectedIndoor() As Double
        Return Me.GetMaxHeightConnectedIndoor(False)
    End Function

    ''' <summary>
    ''' 接続されている室内機の最大高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue</param>
    Public Function GetMaxHeightConnectedIndoor(isAbsolute As Boolean) As Double
        ' Both branches pass the resolved settings and the position to OutdoorDetailsHelper; the
        ' flag only selects the absolute-value variant.
        If isAbsolute Then
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiffAbsolute(ConnectedIndoorSetting, OutdoorUnitPosition)
        Else
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiff(ConnectedIndoorSetting, OutdoorUnitPosition)
        End If
    End Function

    ''' <summary>
    ''' 温水接続ユニットの最大高さを取得します。
    ''' </summary>
    Private Function GetMaxHeightConnectedHmv() As Double
        Return Me.GetMaxHeightConnectedHmv(False)
    End Function

    ''' <summary>
    ''' 温水接続ユニットの最大高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue.</param>
    Private Function GetMaxHeightConnectedHmv(isAbsolute As Boolean) As Double
        ' Same helper calls, restricted to hot water modules.
        If isAbsolute Then
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiffAbsolute(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType = ModelTypes.HotWaterModule), OutdoorUnitPosition)
        Else
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType = ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End If
    End Function

    ''' <summary>
    ''' 接続されている室内機の最大高さを取得します。
    ''' </summary>
    Private Function GetMaxHeightConnectedIndoorExcludeHwm() As Double
        Return Me.GetMaxHeightConnectedIndoorExcludeHwm(False)
    End Function

    ''' <summary>
    ''' 接続されている室内機の最大高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue.</param>
    Private Function GetMaxHeightConnectedIndoorExcludeHwm(isAbsolute As Boolean) As Double
        ' Same helper calls, restricted to units other than hot water modules.
        If isAbsolute Then
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiffAbsolute(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        Else
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMaxHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End If
    End Function


    ''' <summary>
    ''' 接続されている室内機の最小高さを取得します。
    ''' </summary>
    Public Function GetMinHeightConnectedIndoor() As Double
        Return Me.GetMinHeightConnectedIndoor(False)
    End Function

    ''' <summary>
    ''' 接続されている室内機の最小高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue.</param>
    Public Function GetMinHeightConnectedIndoor(isAbsolute As Boolean) As Double
        If isAbsolute Then
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiffAbsolute(ConnectedIndoorSetting, OutdoorUnitPosition)
        Else
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiff(ConnectedIndoorSetting, OutdoorUnitPosition)
        End If
    End Function

    ''' <summary>
    ''' 接続されている温水接続ユニットの最小高さを取得します。
    ''' </summary>
    Private Function GetMinHeightConnectedHmv() As Double
        Return Me.GetMinHeightConnectedHmv(False)
    End Function

    ''' <summary>
    ''' 接続されている温水接続ユニットの最小高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue.</param>
    Private Function GetMinHeightConnectedHmv(isAbsolute As Boolean) As Double
        If isAbsolute Then
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiffAbsolute(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType = ModelTypes.HotWaterModule), OutdoorUnitPosition)
        Else
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType = ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End If
    End Function

    ''' <summary>
    ''' 接続されている室内機の最小高さを取得します。
    ''' </summary>
    Private Function GetMinHeightConnectedIndoorExcludeHwm() As Double
        Return Me.GetMinHeightConnectedIndoorExcludeHwm(False)
    End Function

    ''' <summary>
    ''' 接続されている室内機の最小高さを取得します。
    ''' </summary>
    ''' <param name="isAbsolute">差分の絶対値であればtrue.</param>
    Private Function GetMinHeightConnectedIndoorExcludeHwm(isAbsolute As Boolean) As Double
        If isAbsolute Then
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiffAbsolute(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        Else
            '' 室外機の下接続でないときでも, ( ) 内の計算は同じ.
            Return OutdoorDetailsHelper.GetConnectedMinHeightDiff(ConnectedIndoorSetting.Where(Function(unit As Midarel.Entity.IndoorSetting) unit.ModelType <> ModelTypes.HotWaterModule), OutdoorUnitPosition)
        End If
    End Function

    ''' <summary>
    ''' 室内機同士の高さの大きい方を取得します。
    ''' </summary>
    ''' <returns>室内機同士の高さの大きい方。
    ''' </returns>
    Public Function GetHeightBetweenIndoor() As Double
        ' MultiFlexSystem takes the stored default. Otherwise the result is the span between the
        ' highest and lowest differences of units that are not hot water modules, e.g. 10 and -5
        ' give 15.
        If _settings.SystemSetting.SystemSelection = SystemSelection.MultiFlexSystem Then
            Return _baseSetting.IndoorConnectingDefaults.HeightBetweenIndoor
        Else
            Return Math.Abs(Me.GetMaxHeightConnectedIndoorExcludeHwm - Me.GetMinHeightConnectedIndoorExcludeHwm)
        End If
    End Function

    ''' <summary>
    ''' 室内機同士・温水接続ユニットの高さの大きい方を取得します。
    ''' </summary>
    ''' <returns>室内機同士・温水接続ユニットの高さの大きい方。
    ''' </returns>
    Public Function GetHeightBetweenIndoorAndHwm() As Double
        If _settings.SystemSetting.SystemSelection = SystemSelection.MultiFlexSystem Then
            Return _baseSetting.IndoorConnectingDefaults.HeightBetweenIndoor
        ElseIf Not Me.IsConnectedHotWaterModule() Then
            '' 温水接続ユニットが接続されていない場合は，0を設定.
            Return 0.0
        Else
            '' 最大高さの大きい方を設定.
            '' ( ) 内の差分.
            Dim minDiff = Math.Abs(Me.GetMaxHeightConnectedIndoorExcludeHwm - Me.GetMinHeightConnectedHmv())
            ' The two cross spans between indoor units and hot water modules; the larger is
            ' returned. Example: indoors 10 and -5, modules 3 and -8: 10 minus -8 is 18 and 3
            ' minus -5 is 8, so 18.
            Dim maxDiff = Math.Abs(Me.GetMaxHeightConnectedHmv - Me.GetMinHeightConnectedIndoorExcludeHwm())
            Return Math.Max(minDiff, maxDiff)
        End If
    End Function

    ''' <summary>
    ''' 管口径寸法から表示文字列を取得します。
    ''' </summary>
    ''' <param name="millimeter">mm値.</param>
    ''' <returns>単位変換された文字列.</returns>
    Private Function GetPipeDisplayString(millimeter As Double) As String
        '' 単位変換マネージャインスタンス取得.
        Dim notationManager As Manager.NotationManager = Manager.NotationManager.Instance
        '' 単位変換されたデータ取得.
        Return notationManager.GetPipeDisplayString(millimeter, Me._settings.OptionSetting.View.DiameterUnit)
    End Function

    ''' <summary>
    ''' 室外機に接続しているFSユニットの接続タイプを示す.
    ''' </summary>
    Public Function GetFSUnitConnectingMethod() As FSUnitConnectingMethod
        '' 接続しているインドア.
        Dim directCount As Integer = 0
        ' Counts direct and grouped FS connections among the connected indoors; any other method
        ' an indoor reports is not counted.
        Dim groupCount As Integer = 0
        For Each indoor As IndoorDetails In Me.ConnectedIndoorDetails()
            Select Case indoor.GetFSUnitConnectingMethod()
                Case FSUnitConnectingMethod.Direct
                    directCount += 1
                Case FSUnitConnectingMethod.Group
                    groupCount += 1
            End Select
        Next indoor

        '' いずれもない場合None.
        If directCount = 0 AndAlso groupCount = 0 Then
            ' None when neither kind is found, Direct or Group when only one kind is, Mixture when
            ' both are.
            Return FSUnitConnectingMethod.None
        ElseIf Not directCount = 0 AndAlso groupCount = 0 Then
            '' 直接のみの場合Direct.
            Return FSUnitConnectingMethod.Direct
        ElseIf directCount = 0 AndAlso Not groupCount = 0 Then
            '' 集約のみの場合Group.
            Return FSUnitConnectingMethod.Group
        Else
            '' その他はMixture.
            Return FSUnitConnectingMethod.Mixture
        End If
    End Function

    ''' <summary>
    ''' 外気処理ユニットの高さ差分最小、最大値を取得します。
    ''' </summary>
    Public Function GetFreshAirHeight() As ModelTypeHeight
        Return GetModelTypeHeight(ModelTypes.DummyAe200)
    End Function

    ''' <summary>
    ''' 温水接続ユニットの高さ差分最小、最大値を取得します。
    ''' </summary>
    Public Function GetHotWaterHeight() As ModelTypeHeight
        Return GetModelTypeHeight(ModelTypes.HotWaterModule)
    End Function

    ''' <summary>
    ''' 指定したモデルタイプの高さ差分最小、最大値を取得します。
    ''' </summary>
    ''' <param name="modelType">対象のモデルタイプ.</param>
    Private Function GetModelTypeHeight(modelType As ModelTypes) As ModelTypeHeight
        '' 対象外室内機を除外して調査する.
        Dim searchIndex As Integer = 0
        ' Both stay 0 when fewer matching units exist than values needed.
        Dim maxValue As Double = 0
        Dim minValue As Double = 0
        ' Only the first two matching units are used: the first sets maxValue, the second
        ' minValue, and the loop stops at the third. No comparison is made, so heights 5, -3, 8
        ' give max 5 and min -3, and -3, 5 give max -3 and min 5.
        Dim indoors = Me.ConnectedIndoorSetting.Where(Function(indoor) indoor.ModelType = modelType)
        For Each indoor In indoors
            Select Case searchIndex
                Case 0
                    maxValue = indoor.HeightDiff
                    searchIndex += 1
                    Continue For
                Case 1
                    '' 2台目を最小値として使用し、以降は無視する
                    searchIndex += 1
                Case Else
                    Exit For
            End Select

            minValue = indoor.HeightDiff
        Next

        '' 値を返す.
        Return New ModelTypeHeight(maxValue, minValue)
    End Function

#End Region

#Region "With"

    ''' <summary>
    ''' 割振能力チェックのための短期的な接続状態の解除を行う、フェイク室内機を追加します。
    ''' </summary>
    ''' <param name="indoorNo">止めたい室内機リスト。</param>
    ''' <param name="tempIndoor">一時的に削除された室内機集合体。</param>
    Private Sub AddFakeIndoor(indoorNo As IEnumerable(Of Integer), tempIndoor As IList(Of Midarel.Entity.IndoorSetting))
        ' Nothing means no temporary units are created.
        If Not indoorNo Is Nothing Then
            For Each no As Integer In indoorNo
                '' indoorクローン.

                Dim newIndoor As Midarel.Entity.IndoorSetting = _settings.ZoneSetting.GetIndoorSetting(no).Clone
                newIndoor.ModelID = _settings.ZoneSetting.GetNewUnitNo '' 仮とは言えuniqueには留意.
                _settings.ZoneSetting.Add(newIndoor)    '' 単純追加（図面情報組み立て的な意味でも必要）.

                '' クローンに属性付与実行（フルに変化する可能性もあるならまた別の図面情報組み立てなんかが必要かも）.
                ConnectIndoor(newIndoor)


                '' フェイク室内機を追加する.
                tempIndoor.Add(newIndoor)
            Next no
        End If
    End Sub

    ''' <summary>
    ''' 割振能力チェックのための短期的な接続状態の解除を行う、フェイク室内機を削除します。
    ''' </summary>
    ''' <param name="indoorNo">止めたい室内機リスト。</param>
    ''' <param name="tempIndoor">一時的に削除された室内機集合体。</param>
    Private Sub RemoveFakeIndoor(indoorNo As IEnumerable(Of Integer), tempIndoor As IList(Of Midarel.Entity.IndoorSetting))
        If Not indoorNo Is Nothing Then
            For Each no As Integer In indoorNo
                '' indoorクローン.
                Dim current = _settings.ZoneSetting.GetIndoorSetting(no)
                Dim newIndoor As Midarel.Entity.IndoorSetting = current.Clone

                '' フェイク室内機を接続解除する.
                '' Control の複数対応に併う :
                '' DisconnectIndoor には設定も含まれるため, コピーの生成が削除よりも前でなければ, 設定が戻らない.
                DisconnectIndoor(current)
                ' The clone is recorded so that RestoreFakeIndoor can find the original again by
                ' its ModelID.
                tempIndoor.Add(newIndoor)
            Next no
        End If
    End Sub

    ''' <summary>
    ''' 一時変更されていた状態をもとに戻します。
    ''' </summary>
    ''' <param name="isAdded">一時的に室内機を追加していたか。</param>
    ''' <param name="tempIndoor">一時的に変更されていた室内機集合体。</param>
    Private Sub RestoreFakeIndoor(isAdded As Boolean, tempIndoor As IList(Of Midarel.Entity.IndoorSetting))
        ' Runs over the units recorded by AddFakeIndoor or RemoveFakeIndoor; isAdded must match
        ' the method that recorded them.
        For Each faker In tempIndoor
            If isAdded Then
                '' フェイクのケースであれば削除.
                Me.DisconnectIndoor(faker)
                '' 室内機登録を削除し無効化.
                _settings.ZoneSetting.Remove(faker)
            Else
                '' 削除していた室内機の場合, 復帰.
                Dim newIndoor As Midarel.Entity.IndoorSetting = _settings.ZoneSetting.GetIndoorSetting(faker.ModelID)
                ConnectIndoor(newIndoor)
            End If
        Next faker
    End Sub

    ''' <summary>配管種類数を返す.</summary>
    ''' <returns>配管種類数.</returns>
    Public Function GetPipeCount() As Integer Implements IUnit.GetPipeCount
        '' 機器容量に依存項目. FlexO : 3配管, MultiFlexS : 2配管.
        If Me.UnitType.IsFlex() Then
            ' IsFlex unit types have three pipes and others two; HasDischargePipe is True exactly
            ' when this is 3.
            Return 3
        Else
            Return 2
        End If
    End Function

    ''' <summary>配管数が3本か返す.</summary>
    ''' <returns>配管数が3本の場合 true. (2本の場合 false)</returns>
    Public Function HasDischargePipe() As Boolean Implements IUnit.HasDischargePipe
        Return Me.GetPipeCount = 3
    End Function
    ''' <summary>
    ''' Plain backing field for HasLongPipe; only the property setter writes it.
    ''' </summary>
    Private _HasLongPipe As Boolean
    ''' <summary>長大管があるか</summary>
    Public Property HasLongPipe As Boolean Implements IUnit.HasLongPipe
        Get
            Return _HasLongPipe
        End Get
        Set(value As Boolean)
            _HasLongPipe = value
        End Set
    End Property

    ''' <summary>
    ''' Always False for an outdoor unit; RemoveConnectedFSUnit reads CanBecomeFirst on an FS unit's
    ''' child to decide whether that child can be moved up.
    ''' </summary>
    Public ReadOnly Property CanBecomeFirst As Boolean Implements IUnit.CanBecomeFirst
        Get
            Return False
        End Get
    End Property

#End Region

#Region "FSUnitOneByOne"

    ''' <summary>接続している全てのFSユニットは全室内機がワンバイワンタイプの場合 True</summary>
    ''' <value>すべて Free のとき true を返す.</value>
    ''' <returns>すべて Free のとき true を返す.</returns>
    Public ReadOnly Property FSUnitOneByOne As Boolean
        Get
            '' 室内機は１台.
            If (Me.ConnectedIndoorNo.Count = 1) Then
                '' マップ管理.
                Dim map = New Midarel.St.Controller.MapRepository(_settings, _equipment)
                ' With exactly one indoor connected, only the first FS unit among this unit's
                ' children is examined, and its Branch must be 1.
                Dim fsUnit = map.GetChildrenTypeEquality(Me, DataType.FSUnit, False).FirstOrDefault

                If fsUnit IsNot Nothing AndAlso fsUnit.Branch = 1 Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True only with exactly one connected number whose resolved indoor is one-by-one;
    ''' MinSelection, MaxSelection and IsConnectableIndoorModel branch on it.
    ''' </summary>
    Public ReadOnly Property IndoorOneByOne As Boolean
        Get
            If Me.ConnectedIndoorNo.Count <> 1 Then
                Return False
            End If

            Return Me.ConnectedIndoorDetails.Any(Function(indoor) indoor.OneByOne)
        End Get
    End Property

#End Region

#End Region
End Class
End Namespace
