' Wraps one indoor unit's stored setting together with the project settings and the equipment
' catalog, and derives from them what the selection and system-diagram code asks of an indoor
' unit. Simple properties read and write fields of the stored setting. Derived values look up the
' selected catalog capacity by model type and capacity number on each call, and consult the linked
' outdoor unit by building a fresh OutdoorDetails from its setting. Piping lengths are summed by
' walking parents through a MapRepository built from the same settings and catalog. Revised
' capacities combine the catalog rating with temperature, piping, fan-speed and altitude ratios;
' CheckCapacity compares them with the required loads, and UpdateSelectedCapacity uses that check
' to pick a capacity automatically.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Util

Namespace Entity

    ''' <summary>
    ''' 室内ユニットの詳細情報を表します。
    ''' </summary>
    Public Class IndoorDetails
        Implements IUnit, ICapable

        ''' <summary>
        ''' Stored setting of this indoor unit. Most properties below read or write its fields
        ''' directly, so this object keeps little state of its own.
        ''' </summary>
        Private _baseSetting As Midarel.Entity.IndoorSetting
        ''' <summary>
        ''' Project-wide settings: outdoor unit settings looked up by OutdoorUnitNo, the zone's
        ''' indoor settings used for groups and parents, and the option switches that steer checks,
        ''' formatting and revision.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings
        ''' <summary>
        ''' Equipment catalog that turns model type, capacity number and remote control numbers into
        ''' catalog entries, and lists the selectable capacities.
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity

        ''' <summary>
        ''' Source of selection tables (selection horsepower and capacities, pipe sizes, refrigerant
        ''' compensation) keyed by connected unit type and capacity name; it can be supplied through
        ''' the four-argument constructor.
        ''' </summary>
        Private _unitManager As Midarel.St.Manager.UnitManager
        Private _capacityCache As Midarel.Entity.IndoorCapacity

        ''' <summary>
        ''' <see cref="IndoorDetails">IndoorDetail</see> クラスのインスタンスを生成します。
        ''' </summary>
        Public Sub New(ByVal baseSetting As Midarel.Entity.IndoorSetting, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            ' Uses the shared UnitManager instance. The IndoorDetails objects this class builds
            ' for parent units also go through this constructor.
            Me.New(baseSetting, settings, equipment, Manager.UnitManager.Instance())
        End Sub

        ''' <summary>
        ''' Stores the references as given. Members then read through _baseSetting and look up
        ''' outdoor units, zone settings and catalog entries through _settings and _equipment.
        ''' </summary>
        Public Sub New(ByVal baseSetting As Midarel.Entity.IndoorSetting, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal unitManager As Manager.UnitManager)
            Me._baseSetting = baseSetting
            Me._settings = settings
            Me._equipment = equipment
            Me._unitManager = unitManager
        End Sub

#Region " IUnit実装 "

        ''' <summary>
        ''' 室内ユニット自身のIDを取得します。
        ''' </summary>
        Public Property No As Integer Implements IUnit.No
            Get
                ' The unit's ID lives in the setting's ModelID field. GroupNo, Followors and
                ' IsParentChildRelationship compare it with other units' ParentID.
                Return Me._baseSetting.ModelID
            End Get
            Set(ByVal value As Integer)
                Me._baseSetting.ModelID = value
            End Set
        End Property

        ''' <summary>
        ''' 室内ユニット自身の名前を取得します。
        ''' </summary>
        Public Property Name As String Implements IUnit.Name
            Get
                Return Me._baseSetting.UnitName
            End Get
            Set(ByVal value As String)
                Me._baseSetting.UnitName = value
            End Set
        End Property

        ''' <summary>
        ''' データ種類を表す値を取得します。
        ''' </summary>
        Public ReadOnly Property UnitDataType As DataType Implements IUnit.UnitDataType
            Get
                ' The parent walks in the length methods stop at a unit whose type is Outdoor; an
                ' indoor unit reports Indoor, so the walks can start from it.
                Return DataType.Indoor
            End Get
        End Property

#End Region

        ''' <summary>
        ''' 容量のオートが有効かどうかを示す値を取得または設定します。
        ''' </summary>
        Public Property CapacityAuto As Boolean Implements IUnit.CapacityAuto
            Get
                ' Gates UpdateSelectedCapacity: with this off, that method leaves the stored
                ' CapacityNo untouched.
                Return Me._baseSetting.CapacityAuto
            End Get
            Set(ByVal value As Boolean)
                Me._baseSetting.CapacityAuto = value
            End Set
        End Property

        ''' <summary>
        ''' 選択されている容量のIDを取得しまたは設定します。
        ''' </summary>
        Public Property CapacityNo As Integer Implements IUnit.CapacityNo
            Get
                ' Paired with ModelType to find the catalog capacity. UpdateSelectedCapacity
                ' overwrites it when automatic selection is on.
                Return Me._baseSetting.CapacityNo
            End Get
            Set(ByVal value As Integer)
                Me._baseSetting.CapacityNo = value
            End Set
        End Property

        ''' <summary>
        ''' 選択されている容量を取得します。
        ''' </summary>
        Public ReadOnly Property Capacity As Midarel.Entity.IndoorCapacity
            Get
                ' Looked up in the catalog on each read rather than cached, so a change to
                ' ModelType or CapacityNo is seen at once. Nothing comes back when the pair has no
                ' catalog entry, and the capacity-derived properties below turn that into 0 or an
                ' empty string.
                Return Me._equipment.GetIndoorCapacity(Me.ModelType, CapacityNo)
            End Get
        End Property

#Region " 機種設定 "

        ''' <summary>
        ''' 接続している室外機容量IDを取得します。
        ''' </summary>
        Public Property UnitType As Integer
            Get
                Return Me._baseSetting.UnitType
            End Get
            Set(value As Integer)
                ' The integer is cast to the UnitTypes enumeration before it is stored; the getter
                ' returns it widened back to Integer.
                Me._baseSetting.UnitType = CType(value, UnitTypes)
            End Set
        End Property

        ''' <summary>
        ''' 接続している（する）屋外ユニットの機種を表す値を取得します。
        ''' </summary>
        Public ReadOnly Property ConnectedUnitType As UnitTypes
            Get
                ' A linked outdoor unit's type takes precedence over the type stored on this
                ' indoor setting; the stored value is used only when OutdoorUnitNo finds no
                ' outdoor setting. Selection tables, pipe sizes and selectable capacities are all
                ' keyed by this value.
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting Is Nothing Then Return Me._baseSetting.UnitType

                Return outdoorSetting.UnitType
            End Get
        End Property

        ''' <summary>
        ''' 接続している屋外機の位相を表す値を取得します。
        ''' </summary>
        Public ReadOnly Property OutdoorPhaseSystem As Midarel.PhaseSystem
            Get
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                ' With no linked outdoor unit the phase defaults to single phase; otherwise it
                ' comes from a temporary OutdoorDetails over the outdoor setting.
                If outdoorSetting Is Nothing Then Return Midarel.PhaseSystem.Single_Phase

                Return New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment).PhaseSystem
            End Get
        End Property

        ''' <summary>
        ''' グループタイプを表す値 (1:グループまたは 2:親子) を取得または設定します。
        ''' </summary>
        Public Property GroupType As Integer
            Get
                Return Me._baseSetting.GroupType
            End Get
            Set(value As Integer)
                Me._baseSetting.GroupType = value
            End Set
        End Property

        ''' <summary>
        ''' グループの先頭のID値を取得します。
        ''' </summary>
        Public ReadOnly Property GroupNo As Integer
            Get
                ' A SingleORGroup unit heads its own group, so its own No is returned. A Family
                ' unit belongs to its parent's group, so ParentID is returned. Any other GroupType
                ' value gives 0.
                Select Case GroupType
                    Case GroupTypes.SingleORGroup
                        Return Me.No
                    Case GroupTypes.Family
                        Return Me.ParentID
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' 親 ID を取得します。
        ''' </summary>
        Public Property ParentID As Integer
            Get
                Return Me._baseSetting.ParentID
            End Get
            Set(value As Integer)
                Me._baseSetting.ParentID = value
            End Set
        End Property

        ''' <summary>
        ''' 自身が親であれば子を取得します。
        ''' </summary>
        ''' <value>
        ''' 自身の情報を親に持つ要素が返却されます。
        ''' </value>
        Public ReadOnly Property Followors As IEnumerable(Of Midarel.Entity.IndoorSetting)
            Get
                ' A new list is built on each read. Only a unit whose GroupType is SingleORGroup
                ' can have followers: it collects the zone's indoor settings that are Family
                ' members with ParentID equal to this unit's No. Any other GroupType returns an
                ' empty list.
                Dim result As List(Of Midarel.Entity.IndoorSetting) = New List(Of Midarel.Entity.IndoorSetting)

                If Me.GroupType = GroupTypes.SingleORGroup Then

                    For Each setting As Midarel.Entity.IndoorSetting In Me._settings.ZoneSetting.Children
                        If setting.GroupType = GroupTypes.Family AndAlso setting.ParentID = Me.No Then
                            result.Add(setting)
                        End If
                    Next
                End If

                Return result
            End Get

        End Property

        ''' <summary>
        ''' 自身の子要素に該当する室内ユニットの数を取得します。
        ''' </summary>
        ''' <value>
        ''' 子要素の数です。自身が親でない場合0が返却されます。
        ''' </value>
        Public ReadOnly Property FolloworsCount As Integer
            Get
                ' Uses the same filter as Followors and counts without building a list. For
                ' example, a SingleORGroup unit with No 3 and two Family settings whose ParentID
                ' is 3 gives 2.
                Dim result As Integer = 0

                If Me.GroupType = GroupTypes.SingleORGroup Then

                    For Each setting As Midarel.Entity.IndoorSetting In Me._settings.ZoneSetting.Children
                        If setting.GroupType = GroupTypes.Family AndAlso setting.ParentID = Me.No Then
                            result += 1
                        End If
                    Next
                End If

                Return result
            End Get

        End Property

        ''' <summary>
        ''' 系統図描画で使用される一意のキーを取得します。
        ''' </summary>
        Public Property DrawKey As String Implements IUnit.DrawKey
            Get
                ' The diagram key identifies units in the length walks toward a target and in the
                ' FS unit connection test, which compare DrawKey values rather than object
                ' references.
                Return Me._baseSetting.DrawKey
            End Get
            Set(ByVal value As String)
                Me._baseSetting.DrawKey = value
            End Set
        End Property

        ''' <summary>
        ''' 系統図描画上の親に該当する要素のキー値を取得します。
        ''' </summary>
        Public Property DrawParentKey As String Implements IUnit.DrawParentKey
            Get
                Return Me._baseSetting.DrawParentKey
            End Get
            Set(ByVal value As String)
                Me._baseSetting.DrawParentKey = value
            End Set
        End Property

        ''' <summary>
        ''' 系統図描画でのこのユニットの列位置を取得します。
        ''' </summary>
        ''' <value>
        ''' 描画処理にかかわらず0以上の数値で返却されます。
        ''' </value>
        Public Property Column As Integer Implements IUnit.Column
            Get
                Return Me._baseSetting.Column
            End Get
            Set(value As Integer)
                Me._baseSetting.Column = value
            End Set
        End Property

        ''' <summary>
        ''' 系統図描画でのこのユニットの行位置を取得します。
        ''' </summary>
        ''' <value>
        ''' 描画処理にかかわらず0以上の数値で返却されます。
        ''' </value>
        Public Property Row As Integer Implements IUnit.Row
            Get
                Return Me._baseSetting.Row
            End Get
            Set(value As Integer)
                Me._baseSetting.Row = value
            End Set
        End Property

        ''' <summary>
        ''' 描画時にPMV用オフセットが考慮された場合の列位置を取得します。
        ''' </summary>
        ''' <value>
        ''' PMV用オフセットが考慮されている場合は1、それ以外は0が返却されます。
        ''' </value>
        Public ReadOnly Property OffsetColumn As Integer Implements IUnit.OffsetColumn
            Get
                ' One extra column is reserved when a PMV is attached, and none otherwise.
                Return If(Me._baseSetting.IsPmv, 1, 0)
            End Get
        End Property

        ''' <summary>
        ''' 親に該当する要素の情報内で子要素としてソートするための値を取得または設定します。
        ''' </summary>
        ''' <value>0 未初期化／ 1 以上で有効な値を表します。</value>
        Public Property ChildIndex As Integer Implements IUnit.ChildIndex
            Get
                Return Me._baseSetting.ChildIndex
            End Get
            Set(value As Integer)
                Me._baseSetting.ChildIndex = value
            End Set
        End Property

        ''' <summary>
        ''' システム計算後に描画を行うために必要な屋外ユニットIDを取得または設定します。
        ''' </summary>
        Public Property DrawOutdoorUnitNo As Integer Implements IUnit.DrawOutdoorUnitNo
            Get
                Return Me._baseSetting.DrawOutdoorUnitNo
            End Get
            Set(value As Integer)
                Me._baseSetting.DrawOutdoorUnitNo = value
            End Set
        End Property

        ''' <summary>
        ''' ブランチ NO を取得します。
        ''' </summary>
        Public Property Branch As Integer Implements IUnit.Branch
            Get
                Return Me._baseSetting.Branch
            End Get
            Set(value As Integer)
                Me._baseSetting.Branch = value
            End Set
        End Property

#End Region

#Region " 型式 "


        ''' <summary>
        ''' 室内ユニットの型式No(ua.txt内の統一No）を取得または設定します。
        ''' </summary>
        ''' <remarks>
        ''' <see cref="IndoorModel"/>、<see cref="IndoorCapacity"/>にてフィルタリング等の比較条件に使用します。
        ''' </remarks>
        ''' <seealso cref="Equipment.IndoorModels">equipment.indoor</seealso>
        Public Property ModelType As Integer
            Get
                Return Me._baseSetting.ModelType
            End Get
            Set(value As Integer)
                ' Cast to ModelTypes before storing. Model type is the key for catalog model,
                ' capacity and remote control lookups, together with CapacityNo or the remote
                ' control numbers.
                Me._baseSetting.ModelType = CType(value, ModelTypes)
            End Set
        End Property

        ''' <summary>
        ''' 存在する場合に選択されている機種の名称を取得します。
        ''' </summary>
        ''' <value>
        ''' 機種の名前。取得できなかった場合及び存在しない場合はnullまたは<see cref="String.Empty">String.Empty</see>が返却されます。
        ''' </value>
        ''' <seealso cref="Equipment.IndoorModels">equipment.indoor</seealso>
        Public ReadOnly Property ModelName As String
            Get
                ' An empty string comes back when the catalog has no model for the current
                ' ModelType; otherwise the model's Name is returned as stored.
                Dim model = Me._equipment.GetIndoorModel(Me.ModelType)
                If model Is Nothing Then Return String.Empty

                Return model.Name
            End Get
        End Property

        ''' <summary>
        ''' 存在する場合に選択されている機種の短縮名称を取得します。
        ''' </summary>
        ''' <value>
        ''' 機種の名前。取得できなかった場合及び存在しない場合はnullまたは<see cref="String.Empty">String.Empty</see>が返却されます。
        ''' </value>
        ''' <seealso cref="Equipment.IndoorModels">equipment.indoor</seealso>
        Public ReadOnly Property ModelShortName As String
            Get
                Dim model = Me._equipment.GetIndoorModel(Me.ModelType)
                If model Is Nothing Then Return String.Empty

                Return model.ShortName
            End Get
        End Property

        ''' <summary>
        ''' 容量名と機種名を結合した文字列を返却します。
        ''' </summary>
        Public ReadOnly Property ModelFullName As String
            Get
                ' Formats the model name followed by the capacity name in parentheses. Either part
                ' is empty when it cannot be resolved, so with neither found the result is just
                ' the parentheses.
                Return String.Format("{0}({1})", Me.ModelName, Me.CapacityName)
            End Get
        End Property

#End Region

#Region " 部屋/フロア "


        ''' <summary>
        ''' ルームを取得または設定します。
        ''' </summary>
        ''' <remarks>値は自由入力です。</remarks>
        Public Property Room As String
            Get
                Return Me._baseSetting.Room
            End Get
            Set(value As String)
                Me._baseSetting.Room = value
            End Set
        End Property

        ''' <summary>
        ''' フロアを取得または設定します。
        ''' </summary>
        ''' <remarks>値は自由入力です。</remarks>
        Public Property Floor As String
            Get
                Return Me._baseSetting.Floor
            End Get
            Set(value As String)
                Me._baseSetting.Floor = value
            End Set
        End Property

        ''' <summary>
        ''' 馬力指定されている場合に接続されている屋外機が換算された馬力値を返却します。
        ''' </summary>
        ''' <value>
        ''' 馬力指定
        ''' </value>
        Public ReadOnly Property MainPower As Double
            Get
                ' With the horsepower option off, the unit's catalog cooling capacity stands for
                ' its size; with it on, the catalog horsepower does. Both fall to 0 when no
                ' capacity is selected. RefrigerantCompensation and CanBecomeFirst use this value.
                If Me._settings.OptionSetting.Specify.HorsepowerCheck = False Then Return Me.CoolingCapacity

                Return Me.HorsePower
            End Get
        End Property

        ''' <summary>
        ''' 室内ユニットの容量ランクを取得します。
        ''' </summary>
        ''' <seealso cref="Equipment.IndoorCapacity">equipment.indoor</seealso>
        Public ReadOnly Property CapacityRank As String
            Get
                Dim currentCapacity = Me.Capacity
                ' Empty when the current model type and capacity number do not resolve to a
                ' catalog capacity.
                If currentCapacity Is Nothing Then Return String.Empty

                Return currentCapacity.CapacityRank
            End Get
        End Property

        ''' <summary>
        '''　存在する場合に選択されている容量の名称取得します。
        ''' </summary>
        ''' <value>
        ''' 容量の名前。取得できなかった場合及び存在しない場合はnullまたは<see cref="String.Empty">String.Empty</see>が返却されます。
        ''' </value>
        ''' <seealso cref="Equipment.IndoorCapacity">equipment.indoor</seealso>
        Public ReadOnly Property CapacityName As String Implements IUnit.CapacityName
            Get
                Dim currentCapacity = Me.Capacity
                If currentCapacity Is Nothing Then Return String.Empty

                Return currentCapacity.Name
            End Get
        End Property

        ''' <summary>
        ''' HPをを取得します。存在しない場合及び取得できない場合0が返却されます。
        ''' </summary>
        Public ReadOnly Property HorsePower As Double Implements IUnit.HorsePower
            Get
                Dim currentCapacity = Me.Capacity
                ' Return Nothing in a Double property yields 0.0, so a missing capacity reads as
                ' zero horsepower; the cooling, sensible and heating properties below follow the
                ' same rule.
                If currentCapacity Is Nothing Then Return Nothing

                Return currentCapacity.HorsePower
            End Get
        End Property

        Public ReadOnly Property SelectionHorsepower As Double
            Get
                ' A selection-table value for the connected unit type and capacity name overrides
                ' the catalog horsepower. When the table has none, the catalog value (or 0) is
                ' used.
                Dim value = Me._unitManager.GetIndoorSelectionHorsepower(Me.ConnectedUnitType, Me.CapacityName)
                If value.HasValue = False Then Return Me.HorsePower

                Return value.Value
            End Get
        End Property

        ''' <summary>
        ''' 冷房能力[kW]を取得します。存在しない場合及び取得できない場合0が返却されます。
        ''' </summary>
        Public ReadOnly Property CoolingCapacity As Double Implements ICapable.CoolingCapacity
            Get
                Dim currentCapacity = Me.Capacity
                If currentCapacity Is Nothing Then Return Nothing

                Return currentCapacity.CoolingCapacity
            End Get
        End Property

        ''' <summary>
        ''' 顕熱能力[kW]を取得します。存在しない場合及び取得できない場合0が返却されます。
        ''' </summary>
        Public ReadOnly Property SensibleCapacity As Double Implements ICapable.SensibleCapacity
            Get
                Dim currentCapacity = Me.Capacity
                If currentCapacity Is Nothing Then Return Nothing

                Return currentCapacity.SensibleCapacity
            End Get
        End Property

        ''' <summary>
        ''' 暖房能力[kW]を取得します。存在しない場合及び取得できない場合0が返却されます。
        ''' </summary>
        Public ReadOnly Property HeatingCapacity As Double Implements ICapable.HeatingCapacity
            Get
                Dim currentCapacity = Me.Capacity
                If currentCapacity Is Nothing Then Return Nothing

                Return currentCapacity.HeatingCapacity
            End Get
        End Property

        Public ReadOnly Property SelectionCoolingCapacity As Double
            Get
                ' Same override pattern as SelectionHorsepower, with the catalog cooling capacity
                ' as the fallback.
                Dim value = Me._unitManager.GetIndoorSelectionCoolingCapacity(Me.ConnectedUnitType, Me.CapacityName)
                If value.HasValue = False Then Return Me.CoolingCapacity

                Return value.Value
            End Get
        End Property

        Public ReadOnly Property SelectionHeatingCapacity As Double
            Get
                ' Same override pattern, with the catalog heating capacity as the fallback.
                Dim value = Me._unitManager.GetIndoorSelectionHeatingCapacity(Me.ConnectedUnitType, Me.CapacityName)
                If value.HasValue = False Then Return Me.HeatingCapacity

                Return value.Value
            End Get
        End Property


        ''' <summary>
        ''' 選択されている容量で補正された冷房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property ReviseCoolingCapacity As Double
            Get
                ' Rounded to two decimals, with the piping switch taken from the indoor pipe
                ' difference option. The ICapable method GetReviseCoolingCapacity() returns the
                ' same value unrounded.
                Return Me.GetReviseCoolingCapacity(2)
            End Get
        End Property

        ''' <summary>
        ''' 選択されている容量で補正された顕熱能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property ReviseSensibleCapacity As Double
            Get
                Return Me.GetReviseSensibleCapacity(2)
            End Get
        End Property

        ''' <summary>
        ''' 選択されている容量で補正された暖房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property ReviseHeatingCapacity As Double
            Get
                Return Me.GetReviseHeatingCapacity(2)
            End Get
        End Property

        ''' <summary>
        ''' 必要冷房能力[kW]を取得または設定します。
        ''' </summary>
        Public Property RequiredCoolingCapacity As Double
            Get
                ' Stored in the setting's CoolingCapacity field. This is the requirement that
                ' CheckLoad and IsOverDivideCapacity compare against, not the catalog rating.
                Return Me._baseSetting.CoolingCapacity
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.CoolingCapacity = value
            End Set
        End Property

        ''' <summary>
        ''' 必要顕熱能力[kW]を取得または設定します。
        ''' </summary>
        Public Property RequiredSensibleCapacity As Double
            Get
                Return Me._baseSetting.SensibleCapacity
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.SensibleCapacity = value
            End Set
        End Property

        ''' <summary>
        ''' 必要暖房能力[kW]を取得または設定します。
        ''' </summary>
        Public Property RequiredHeatingCapacity As Double
            Get
                Return Me._baseSetting.HeatingCapacity
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.HeatingCapacity = value
            End Set
        End Property

        ''' <summary>
        ''' 按分冷房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property DivideCoolingCapacity As Double
            Get
                ' The ratio starts at 1 and is replaced by the linked outdoor unit's cooling ratio
                ' from GetCoolingSlc. The divided value is then capped by the revised capacity.
                ' Example: catalog 5.6 kW, revised 5.2 kW, ratio 0.9 and building diversity off
                ' give 0.9 × 5.6 = 5.04, and min(5.2, 5.04) = 5.04.
                Dim ratio As Double = 1
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting IsNot Nothing Then
                    Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)
                    ratio = outdoor.GetCoolingSlc()
                End If

                Dim result As Double = Me.DivideCoolingCapacity(ratio)
                Dim reviseValue = Me.ReviseCoolingCapacity

                Return If(reviseValue < result, reviseValue, result)
            End Get
        End Property
        ''' <summary>
        ''' 按分冷房能力[kW]を取得します。
        ''' </summary>
        ''' <param name="ratio">更新前の容量に掛け合わせる比率です。</param>
        Private ReadOnly Property DivideCoolingCapacity(ratio As Double) As Double
            Get
                ' Building diversity switches the base from the catalog capacity to the revised
                ' one; with it on, the example above gives 0.9 × 5.2 = 4.68. The product is
                ' rounded to two decimals. IsOverDivideCapacity calls this overload directly, so
                ' there the value is not capped by the revised capacity.
                Dim basicValue As Double = If(Me._settings.OptionSetting.Condition.UseBuildingDiversity, Me.ReviseCoolingCapacity, Me.CoolingCapacity)
                Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(ratio * basicValue, 2)
            End Get
        End Property

        ''' <summary>
        ''' 按分暖房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property DivideHeatingCapacity As Double
            Get
                ' Mirrors the cooling version with GetHeatingSlc and the heating capacities. With
                ' no linked outdoor unit the ratio stays 1, so the result is the base heating
                ' capacity capped by the revised one.
                Dim ratio As Double = 1
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting IsNot Nothing Then
                    Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)
                    ratio = outdoor.GetHeatingSlc()
                End If

                Dim result As Double = Me.DivideHeatingCapacity(ratio)

                Dim reviseValue = Me.ReviseHeatingCapacity

                Return If(reviseValue < result, reviseValue, result)
            End Get
        End Property
        ''' <summary>
        ''' 按分暖房能力[kW]を取得します。
        ''' </summary>
        ''' <param name="ratio">更新前の容量に掛け合わせる比率です。</param>
        Public ReadOnly Property DivideHeatingCapacity(ratio As Double) As Double
            Get
                ' Same base choice and two-decimal rounding as the cooling overload.
                Dim basicValue As Double = If(Me._settings.OptionSetting.Condition.UseBuildingDiversity, Me.ReviseHeatingCapacity, Me.HeatingCapacity)
                Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(ratio * basicValue, 2)
            End Get
        End Property

        ''' <summary>
        ''' 補正後冷房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property CorrectedCoolingCapacity As String
            Get
                ' Shows the revised and divided cooling capacities together; for example, 5.2 and
                ' 5.04 become "5.20 (5.04)". TC and CoolingCapacitySize embed this string.
                Return Me.CorrectedCapacity(Me.ReviseCoolingCapacity, Me.DivideCoolingCapacity)
            End Get
        End Property

        Public ReadOnly Property CorrectedSensibleCapacity As String
            Get
                ' Sensible capacity has no divided value, so only the revised figure is shown,
                ' with two decimals.
                Return Me.ReviseSensibleCapacity.ToString("f2")
            End Get
        End Property

        ''' <summary>
        ''' 補正後暖房能力[kW]を取得します。
        ''' </summary>
        Public ReadOnly Property CorrectedHeatingCapacity As String
            Get
                Return Me.CorrectedCapacity(Me.ReviseHeatingCapacity, Me.DivideHeatingCapacity)
            End Get
        End Property

        Private ReadOnly Property CorrectedCapacity(revise As Double, divide As Double) As String
            Get
                Return String.Format("{0:f2} ({1:f2})",
                                     revise,
                                     divide)
            End Get
        End Property

#End Region

#Region " 温度条件 "


        ''' <summary>
        ''' 冷房時の室内乾球温度を取得または設定します。
        ''' </summary>
        Public Property CoolingDry As Double
            Get
                Return Me._baseSetting.CoolingDry
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.CoolingDry = value
            End Set
        End Property

        ''' <summary>
        ''' 冷房時の室内湿球温度を取得または設定します。
        ''' </summary>
        Public Property CoolingWet As Double
            Get
                Return Me._baseSetting.CoolingWet
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.CoolingWet = value
            End Set
        End Property

        ''' <summary>
        ''' 暖房時の室内湿球温度を取得または設定します。
        ''' </summary>
        Public Property HeatingWet As Double
            Get
                Return Me._baseSetting.HeatingWet
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.HeatingWet = value
            End Set
        End Property

        ''' <summary>
        ''' 室内相対湿度(%)を取得または設定します。
        ''' </summary>
        Public Property RoomHumidity As Double
            Get
                Return Me._baseSetting.RoomHumidity
            End Get
            Set(ByVal value As Double)
                Me._baseSetting.RoomHumidity = value
            End Set
        End Property

        ''' <summary>
        ''' 冷房能力/補正後/必要能力の連結文字列を取得します。
        ''' </summary>
        Public ReadOnly Property TC As String
            Get
                ' Reads the catalog entry directly and returns an empty string when it is missing.
                ' Otherwise it joins catalog cooling, the corrected string and the required load,
                ' for example "5.60 / 5.20 (5.04) / 5.00".
                Dim currentCapacity = _equipment.GetIndoorCapacity(Me.ModelType, Me.CapacityNo)
                If currentCapacity Is Nothing Then Return String.Empty

                Return String.Format("{0:f2} / {1} / {2:f2}",
                                     currentCapacity.CoolingCapacity,
                                     Me.CorrectedCoolingCapacity,
                                     Me.RequiredCoolingCapacity)
            End Get
        End Property

        ''' <summary>
        ''' 顕熱能力/補正後/必要能力の連結文字列を取得します。
        ''' </summary>
        Public ReadOnly Property SC As String
            Get
                ' Empty when the indoor-only-cooling option is set or the model type is 14 or 24.
                ' IsCheckSensibleModel excludes the same two model types from the sensible check.
                If Me._settings.OptionSetting.Specify.IndoorOnlyCoolingCheck Then Return String.Empty
                If Me.ModelType = 14 OrElse Me.ModelType = 24 Then Return String.Empty

                Dim currentCapacity = _equipment.GetIndoorCapacity(Me.ModelType, Me.CapacityNo)
                If currentCapacity Is Nothing Then Return String.Empty

                Return String.Format("{0:f2} / {1} / {2:f2}",
                                     currentCapacity.SensibleCapacity,
                                     Me.CorrectedSensibleCapacity,
                                     Me.RequiredSensibleCapacity)
            End Get
        End Property

        ''' <summary>
        ''' 暖房能力/補正後/必要能力の連結文字列を取得します。
        ''' </summary>
        Public ReadOnly Property HC As String
            Get
                ' Heating is hidden when IsOutputHeating is false, that is, when cooling priority
                ' is set or the linked outdoor unit is cooling only.
                If Me.IsOutputHeating = False Then Return String.Empty

                Dim currentCapacity = _equipment.GetIndoorCapacity(Me.ModelType, Me.CapacityNo)
                If currentCapacity Is Nothing Then Return String.Empty

                Return String.Format("{0:f2} / {1} / {2:f2}",
                                     currentCapacity.HeatingCapacity,
                                     Me.CorrectedHeatingCapacity,
                                     Me.RequiredHeatingCapacity)
            End Get
        End Property

        Public ReadOnly Property CoolingCapacitySize As String
            Get

                ' Unlike TC, this uses the capacity properties, which give 0 rather than an empty
                ' string when no capacity is selected. It drops the spaces around the slashes and
                ' appends the mark of the configured capacity unit in brackets.
                Return String.Format("{0:f2}/{1}/{2:f2}[{3}]",
                              Me.CoolingCapacity,
                              Me.CorrectedCoolingCapacity,
                              Me.RequiredCoolingCapacity,
                              PhysicalUnitStrings.GetMark(Me._settings.OptionSetting.View.CapacityUnit))

            End Get
        End Property

        Public ReadOnly Property HeatingCapacitySize As String
            Get

                ' Heating counterpart of CoolingCapacitySize. It is not gated by IsOutputHeating,
                ' unlike HC.
                Return String.Format("{0:f2}/{1}/{2:f2}[{3}]",
                              Me.HeatingCapacity,
                              Me.CorrectedHeatingCapacity,
                              Me.RequiredHeatingCapacity,
                              PhysicalUnitStrings.GetMark(Me._settings.OptionSetting.View.CapacityUnit))

            End Get
        End Property

#End Region

#Region " 配管条件 "

        ''' <summary>
        ''' 本邦間の屋外機を基準とした配管長を取得または設定します。
        ''' </summary>
        Public Property EquivalentToOutdoorLength As Double
            Get
                Return Me._baseSetting.EquivalentToOutdoorLength
            End Get
            Set(value As Double)
                Me._baseSetting.EquivalentToOutdoorLength = value
            End Set
        End Property

        ''' <summary>
        ''' 本邦間の配管長を取得または設定します。
        ''' </summary>
        Public Property EquivalentPipeLength As Double Implements IUnit.EquivalentPipeLength
            Get
                ' Stored in the setting's EquivalentToBranchLength field. This is the per-unit
                ' segment that the parent walks below add up.
                Return Me._baseSetting.EquivalentToBranchLength
            End Get
            Set(value As Double)
                Me._baseSetting.EquivalentToBranchLength = value
            End Set
        End Property

        ''' <summary>
        ''' 分岐までの相当長と実長 (EquivalentPipeLength と ActualPipeLength の別名) を取得します。
        ''' </summary>
        Public ReadOnly Property EquivalentToBranchLength As Double
            Get
                Return Me.EquivalentPipeLength
            End Get
        End Property

        Public ReadOnly Property ActualToBranchLength As Double
            Get
                Return Me.ActualPipeLength
            End Get
        End Property

        ''' <summary>
        ''' 先頭分岐～現在点までの配管長[m]を取得します。
        ''' </summary>
        Public ReadOnly Property EquivalentLengthFromFirstBranching As Double
            Get
                ' Value of the sum from GetEquivalentLengthFromFirstBranching; GetEquivalentLength
                ' adds the outdoor lengths to it.
                Return Me.GetEquivalentLengthFromFirstBranching().Value
            End Get
        End Property

        ''' <summary>
        ''' Walks from this unit up through MapRepository parents and adds a unit's own equivalent
        ''' length only when that unit's parent is neither missing nor an outdoor unit, so the
        ''' segment hanging directly from the outdoor unit is left out. Example: indoor 3 m under
        ''' joint B 5 m under joint A 10 m under the outdoor unit sums 3 + 5 = 8, and A's 10 m is
        ''' skipped.
        ''' </summary>
        Public Function GetEquivalentLengthFromFirstBranching() As SummaryValueEntity
            Dim result = New SummaryValueEntity

            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)
            Dim parent As IUnit = Me

            While parent IsNot Nothing AndAlso parent.UnitDataType <> DataType.Outdoor

                ' The length is read before moving up because it belongs to the unit being left;
                ' the test after GetParent decides whether it counts.
                Dim lengthTotalingTARGET = parent.EquivalentPipeLength
                parent = mapRepository.GetParent(parent)

                If parent Is Nothing OrElse parent.UnitDataType = DataType.Outdoor Then Exit While

                result += lengthTotalingTARGET
            End While

            Return result
        End Function

        ''' <summary>
        ''' 本邦間における最初に接続されているFSUnitまでの配管長を接続されているFSUnitが接続方式対象である場合の時に取得します。
        ''' </summary>
        ''' <value>
        ''' 対象でない場合及び取得できない場合にnullが取得されます。
        ''' </value>
        Public ReadOnly Property EquivalentLengthBetweenGroupFSUnit As Nullable(Of Double)
            Get
                ' Only a group connection is measured; a direct connection or none gives null. The
                ' sum from GetEquivalentLengthFromUnit includes both this unit's and the FS unit's
                ' own lengths.
                If Me.GetFSUnitConnectingMethod <> FSUnitConnectingMethod.Group Then Return Nothing

                Dim fsUnit = Me.GetConnectedFSUnit()
                Return Me.GetEquivalentLengthFromUnit(fsUnit).Value
            End Get
        End Property

        Public ReadOnly Property ActualLengthFromFirstBranching As Double
            Get
                ' Value of the actual-length walk from GetActualLengthFromFirstBranching.
                Return Me.GetActualLengthFromFirstBranching().Value
            End Get
        End Property

        ''' <summary>
        ''' 先頭～現在点までの実配管長[m]を取得します。
        ''' </summary>
        Public Function GetActualLengthFromFirstBranching() As SummaryValueEntity
            ' Same rule as GetEquivalentLengthFromFirstBranching, over ActualPipeLength: a unit's
            ' length is added only when its parent exists and is not an outdoor unit.
            Dim result = New SummaryValueEntity

            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)
            Dim parent As IUnit = Me

            While parent IsNot Nothing AndAlso parent.UnitDataType <> DataType.Outdoor
                Dim lengthTotalingTARGET = parent.ActualPipeLength
                parent = mapRepository.GetParent(parent)

                If parent Is Nothing OrElse parent.UnitDataType = DataType.Outdoor Then Exit While

                result += lengthTotalingTARGET
            End While

            Return result
        End Function

        ''' <summary>
        ''' 先頭分岐～本邦室内間の配管長[m]を取得します。
        ''' </summary>
        Public Property ActualToOutdoorLength As Double
            Get
                Return Me._baseSetting.ActualToOutdoorLength
            End Get
            Set(value As Double)
                Me._baseSetting.ActualToOutdoorLength = value
            End Set
        End Property

        ''' <summary>
        ''' 分岐間の実配管長[m]を取得します。
        ''' </summary>
        Public Property ActualPipeLength As Double Implements IUnit.ActualPipeLength
            Get
                ' Stored in the setting's ActualToBranchLength field. It also feeds the pipe size
                ' lookups in GasPipe and LiquidPipe.
                Return Me._baseSetting.ActualToBranchLength
            End Get
            Set(value As Double)
                Me._baseSetting.ActualToBranchLength = value
            End Set
        End Property

        ''' <summary>
        ''' Fsから本邦間の配管長を取得します。
        ''' </summary>
        ''' <value>
        ''' 接続されているユニットがFSUnitであり、かつFSユニットとの接続方式が直接接続である場合に
        ''' FSUnitとの実配管長が返却されます。それ以外の条件の場合はnullが返却されます。
        ''' </value>
        Public ReadOnly Property ActualToFSUnitLength As Nullable(Of Double)
            Get
                ' Only a direct connection, where the immediate parent is the FS unit, returns the
                ' unit's own actual length; a group connection or none gives null.
                If Me.GetFSUnitConnectingMethod <> FSUnitConnectingMethod.Direct Then Return Nothing

                Return Me.ActualPipeLength
            End Get
        End Property

        ''' <summary>
        ''' FSUnitとの間の配管長を取得します。
        ''' </summary>
        ''' <value>
        ''' 指定されているユニットがFSUnitに対して子グループであり、かつFSユニットとの接続方式がグループ接続である場合に
        ''' FSユニットと本邦間のFSまでの実配管長が返却されます。それ以外の場合はnullが返却されます。
        ''' </value>
        ''' <remarks>
        ''' 指定されたユニットにのみ影響する実配管長については、<see cref="ActualPipeLength"/>を参照してください。
        ''' </remarks>
        Public ReadOnly Property ActualLengthWiredFSUnit As Nullable(Of Double)
            Get
                ' Family members give null. Only a SingleORGroup unit that reaches its FS unit
                ' through an intermediate parent is measured.
                If Me.GroupType <> GroupTypes.SingleORGroup Then Return Nothing
                If Me.GetFSUnitConnectingMethod <> FSUnitConnectingMethod.Group Then Return Nothing

                Dim fsUnit = Me.GetConnectedFSUnit()
                ' The sum runs from this unit up to and including the FS unit, and then the FS
                ' unit's own length is removed, leaving this unit plus the units in between.
                ' Example: own 4 m, a joint 6 m and the FS unit 10 m give 20 − 10 = 10. fsUnit is
                ' set here because Group is returned only when a connected FS unit was found.
                Return Me.GetActualLengthFromUnit(fsUnit).Value - fsUnit.ActualPipeLength
            End Get
        End Property

        ''' <summary>
        ''' 先頭分岐～現在点が指定されたユニットの場合の相当配管長[m]を取得します。
        ''' </summary>
        ''' <param name="target">指定された現在位置の基準となるユニットです</param>
        Public Function GetEquivalentLengthFromUnit(ByVal target As IUnit) As SummaryValueEntity
            ' Starts with this unit's own length and then adds each ancestor's length, stopping
            ' after the ancestor whose DrawKey matches target's, so target's own length is
            ' included. If no ancestor matches, each ancestor up to the top of the chain is added.
            Dim result = New SummaryValueEntity

            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)
            result.Add(Me.EquivalentPipeLength)
            Dim current As IUnit = mapRepository.GetParent(Me)
            Do
                If current Is Nothing Then Exit Do
                result += current.EquivalentPipeLength
                ' Units are matched by DrawKey, not by reference, so target may be any IUnit
                ' object that describes the same diagram node.
                If target.DrawKey = current.DrawKey Then Exit Do

                current = mapRepository.GetParent(current)
            Loop While current IsNot Nothing

            Return result
        End Function

        Public Function GetActualLengthFromUnit(ByVal target As IUnit) As SummaryValueEntity
            ' Actual-length counterpart of GetEquivalentLengthFromUnit, with the same inclusive
            ' stop at target.
            Dim result = New SummaryValueEntity

            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)
            result.Add(Me.ActualPipeLength)
            Dim current As IUnit = mapRepository.GetParent(Me)

            Do
                If current Is Nothing Then Exit Do
                result += current.ActualPipeLength
                If target.DrawKey = current.DrawKey Then Exit Do

                current = mapRepository.GetParent(current)
            Loop While current IsNot Nothing

            Return result
        End Function

        ''' <summary>
        ''' ガス管サイズ / 液管サイズの連結文字列を取得します。
        ''' </summary>
        Public ReadOnly Property PipeSize As String
            Get
                ' Both sizes are converted for display with the configured diameter unit and
                ' joined as gas / liquid.
                Dim notationManager = Midarel.St.Manager.NotationManager.Instance()
                Dim pipeDisplayUnit = Me._settings.OptionSetting.View.DiameterUnit

                Return String.Format("{0} / {1}",
                                     notationManager.GetPipeDisplayString(Me.GasPipe, pipeDisplayUnit),
                                     notationManager.GetPipeDisplayString(Me.LiquidPipe, pipeDisplayUnit))
            End Get
        End Property

        ''' <summary>
        ''' ガス管サイズを取得します。
        ''' </summary>
        Public ReadOnly Property GasPipe As Double
            Get
                ' The size comes from the selection table for the connected unit type, capacity
                ' name, rank and actual pipe length. A linked outdoor unit's main gas pipe caps
                ' it, so the smaller of the two is returned; for example, 15.88 from the table
                ' against a 12.7 main pipe gives 12.7.
                Dim resultAsUnit = Me._unitManager.GetIndoorGasPipe(Me.ConnectedUnitType, Me.CapacityName, Me.CapacityRank, Me.ActualPipeLength)

                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting IsNot Nothing Then
                    Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)
                    If outdoor.MainGasPipe < resultAsUnit Then Return outdoor.MainGasPipe
                End If

                Return resultAsUnit
            End Get
        End Property

        ''' <summary>
        ''' 液管サイズを取得します。
        ''' </summary>
        Public ReadOnly Property LiquidPipe As Double
            Get
                ' Same rule for the liquid pipe, capped by the outdoor unit's main liquid pipe.
                Dim resultAsUnit = Me._unitManager.GetIndoorLiquidPipe(Me.ConnectedUnitType, Me.CapacityName, Me.CapacityRank, Me.ActualPipeLength)

                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting IsNot Nothing Then
                    Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)
                    If outdoor.MainLiquidPipe < resultAsUnit Then Return outdoor.MainLiquidPipe
                End If

                Return resultAsUnit
            End Get
        End Property

        Public Property HeightDiff As Double
            Get
                ' GetHightDifference reverses the sign of this value before widening it by the
                ' outdoor unit's and the PMV's heights.
                Return Me._baseSetting.HeightDiff
            End Get
            Set(value As Double)
                Me._baseSetting.HeightDiff = value
            End Set
        End Property

#End Region

#Region " 風量条件 "

        ''' <summary>
        ''' 指定された機種がダクト形であるかを示す値を取得します。
        ''' </summary>
        Public ReadOnly Property IsDuct As Boolean
            Get
                Dim model = Me._equipment.GetIndoorModel(Me.ModelType)
                ' False when the catalog has no model for the current model type; CheckCapacity
                ' runs the airflow test only when this is true.
                If model Is Nothing Then Return False

                Return model.IsDuctType
            End Get
        End Property

        ''' <summary>
        ''' 最大風量[]を取得します。
        ''' </summary>
        Public ReadOnly Property AirFlowMaxSpeed As Double
            Get
                ' Catalog airflow volume of the selected capacity, or 0 when none is selected.
                Dim currentCapacity = Me._equipment.GetIndoorCapacity(Me.ModelType, Me.CapacityNo)
                If currentCapacity Is Nothing Then Return Nothing

                Return currentCapacity.AirFlowVolume
            End Get
        End Property

        ''' <summary>
        ''' 風速を設定または取得します。
        ''' </summary>
        Public Property AirFlowSpeed As Double
            Get
                Return Me._baseSetting.AirFlowSpeed
            End Get
            Set(value As Double)
                Me._baseSetting.AirFlowSpeed = value
            End Set
        End Property

        ''' <summary>
        ''' 風量を設定または取得します。
        ''' </summary>
        Public Property AirFlowVolume As Double
            Get
                ' Required airflow entered for the unit. For duct models, CheckCapacity fails a
                ' candidate whose catalog airflow falls short of it.
                Return Me._baseSetting.AirFlowVolume
            End Get
            Set(value As Double)
                Me._baseSetting.AirFlowVolume = value
            End Set
        End Property

        Public Property AirFlowVariation As Double
            Get
                Return Me._baseSetting.AirFlowVariation
            End Get
            Set(value As Double)
                Me._baseSetting.AirFlowVariation = value
            End Set
        End Property

#End Region

#Region " 画像 "

        ''' <summary>
        ''' イメージファイルを取得します。
        ''' </summary>
        ''' <param name="format">指定された形式に該当するファイルを返却します。</param>
        ''' <returns>
        ''' 該当の情報が定義されていない場合<see cref="String.Empty"></see>が返却されます。
        ''' </returns>
        Default Public ReadOnly Property ImageFile(format As ImageFormat) As String Implements IUnit.ImageFile
            Get
                ' Capacity-specific images take precedence: a non-empty raster or vector file on
                ' the selected capacity is returned first. Otherwise the model's file of the
                ' requested format is returned as stored, which may itself be empty. String.Empty
                ' comes back only when neither capacity nor model supplies a file for the format.
                Dim currentCapacity = Me.Capacity
                If currentCapacity IsNot Nothing Then
                    Select Case format
                        Case ImageFormat.Raster
                            If Not String.IsNullOrEmpty(currentCapacity.Image) Then Return currentCapacity.Image
                        Case ImageFormat.Vector
                            If Not String.IsNullOrEmpty(currentCapacity.Metafile) Then Return currentCapacity.Metafile
                    End Select
                End If

                Dim model = Me._equipment.GetIndoorModel(Me.ModelType)
                If model IsNot Nothing Then

                    Select Case format
                        Case ImageFormat.Raster : Return model.Image
                        Case ImageFormat.Vector : Return model.Metafile
                    End Select
                End If

                Return String.Empty
            End Get
        End Property

#End Region

#Region "リモコン"

        ''' <summary>
        ''' リモコン1番号を取得または設定します。
        ''' </summary>
        ''' <value>取得できなかった場合及び設定されていない場合0が返却されます。</value>
        Public Property RemoteControl1No As Integer
            Get
                Return Me._baseSetting.RemoteControl1No
            End Get
            Set(value As Integer)
                Me._baseSetting.RemoteControl1No = value
            End Set
        End Property

        ''' <summary>
        ''' リモコン1を名称を取得します。
        ''' </summary>
        ''' <value>取得できなかった場合及び設定されていない場合<see cref="String.Empty"></see>が返却されます。</value>
        Public ReadOnly Property RemoteControl1Name As String
            Get
                ' Remote controls are looked up by model type and number together.
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl1No)
                If rc Is Nothing Then Return String.Empty

                Return rc.Name
            End Get
        End Property

        ''' <summary>
        ''' リモコン1に該当するイメージを取得します。
        ''' </summary>
        ''' <param name="format">取得するファイルの種類を指定します。</param>
        ''' <returns>該当するリモコンが設定されていない場合<see cref="String.Empty"></see>が返却されます。</returns>
        ''' <remarks>複数指定の場合先頭指定のものが取得されます。。</remarks>
        Public ReadOnly Property RemoteControl1Image(format As ImageFormat) As String
            Get
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl1No)
                If rc Is Nothing Then Return String.Empty

                If format = ImageFormat.Raster Then
                    ' Raster uses Images(0) and vector uses Metafiles(0) of the remote control
                    ' entry.
                    Return rc.Images(0)
                Else
                    Return rc.Metafiles(0)
                End If
            End Get
        End Property

        ''' <summary>
        ''' リモコン1の無線有線を示す値を取得します。
        ''' </summary>
        ''' <value>
        ''' 該当するリモコン情報が取得できない場合及び<c>False</c>で返却されます。
        ''' </value>
        Public ReadOnly Property RemoteControl1Wireless As Boolean
            Get
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl1No)
                If rc Is Nothing Then Return False

                Return rc.Wireless
            End Get
        End Property

        Public ReadOnly Property IsRemoteControl1 As Boolean
            Get
                ' A unit counts as having remote control 1 when its own number is positive. A
                ' Family member without one takes the answer from its parent setting, evaluated
                ' through a new IndoorDetails. A missing parent setting, or a non-Family unit
                ' without a number, gives False.
                If Me.RemoteControl1No > 0 Then Return True

                If Me.GroupType <> GroupTypes.Family Then Return False

                Dim setting = Me._settings.ZoneSetting.GetIndoorSetting(Me.ParentID)
                If setting Is Nothing Then Return False

                Dim group = New IndoorDetails(setting, Me._settings, Me._equipment)
                Return group.IsRemoteControl1

            End Get
        End Property

        ''' <summary>
        ''' リモコン2番号を取得または設定します。
        ''' </summary>
        ''' <value>取得できなかった場合及び設定されていない場合0が返却されます。</value>
        Public Property RemoteControl2No As Integer
            Get
                Return Me._baseSetting.RemoteControl2No
            End Get
            Set(value As Integer)
                Me._baseSetting.RemoteControl2No = value
            End Set
        End Property

        ''' <summary>
        ''' リモコン2を名称を取得します。
        ''' </summary>
        ''' <value>取得できなかった場合及び設定されていない場合<see cref="String.Empty"></see>が返却されます。</value>
        Public ReadOnly Property RemoteControl2Name As String
            Get
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl2No)
                If rc Is Nothing Then Return String.Empty

                Return rc.Name
            End Get
        End Property

        ''' <summary>
        ''' リモコン2に該当するイメージを取得します。
        ''' </summary>
        ''' <param name="format">取得するファイルの種類を指定します。</param>
        ''' <returns>該当するリモコンが設定されていない場合<see cref="String.Empty"></see>が返却されます。</returns>
        ''' <remarks>複数指定の場合先頭指定のものが取得されます。。</remarks>
        Public ReadOnly Property RemoteControl2Image(format As ImageFormat) As String
            Get
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl2No)
                If rc Is Nothing Then Return String.Empty

                If format = ImageFormat.Raster Then
                    ' For remote control 2, the element at index 1 of Images or Metafiles is read.
                    Return rc.Images(1)
                Else
                    Return rc.Metafiles(1)
                End If
            End Get
        End Property

        ''' <summary>
        ''' リモコン2の無線有線を示す値を取得します。
        ''' </summary>
        ''' <value>
        ''' 該当するリモコン情報が取得できない場合及び<c>False</c>で返却されます。
        ''' </value>
        Public ReadOnly Property RemoteControl2Wireless As Boolean
            Get
                Dim rc = Me._equipment.GetRemoteControl(Me.ModelType, Me.RemoteControl2No)
                If rc Is Nothing Then Return False

                Return rc.Wireless
            End Get
        End Property

        Public ReadOnly Property IsRemoteControl2 As Boolean
            Get
                ' Same inheritance rule as IsRemoteControl1, applied to the second remote control.
                If Me.RemoteControl2No > 0 Then Return True

                If Me.GroupType <> GroupTypes.Family Then Return False

                Dim setting = Me._settings.ZoneSetting.GetIndoorSetting(Me.ParentID)
                If setting Is Nothing Then Return False

                Dim group = New IndoorDetails(setting, Me._settings, Me._equipment)
                Return group.IsRemoteControl2

            End Get
        End Property

#End Region


#Region "PMV"
        ''' <summary>
        ''' PMV利用を示す値を取得または設定します。
        ''' </summary>
        ''' <value><c>True</c>の場合PMVを使用していることを表します。</value>
        Public Property IsPmv As Boolean
            Get
                Return Me._baseSetting.IsPmv
            End Get
            Set(value As Boolean)
                Me._baseSetting.IsPmv = value
            End Set
        End Property

        Public Property PmvPosition As Integer
            Get
                ' Compared with the outdoor unit's position in GetHightDifference; the PMV height
                ' is added only when the two differ.
                Return Me._baseSetting.PmvPosition
            End Get
            Set(value As Integer)
                Me._baseSetting.PmvPosition = value
            End Set
        End Property

        ''' <summary>
        ''' 設定されているPMVの長さ[mm]を取得または設定します。
        ''' </summary>
        Public Property PmvLength As Double
            Get
                Return Me._baseSetting.PmvLength
            End Get
            Set(value As Double)
                Me._baseSetting.PmvLength = value
            End Set
        End Property

        ''' <summary>
        ''' 設定されているPMVの高さ[mm]を取得または設定します。
        ''' </summary>
        Public Property PmvHeight As Double
            Get
                Return Me._baseSetting.PmvHeight
            End Get
            Set(value As Double)
                Me._baseSetting.PmvHeight = value
            End Set
        End Property

        ''' <summary>
        ''' 選択されているPMVの名称を取得します。
        ''' </summary>
        ''' <value>該当するデータが取得できない場合<see cref="String.Empty"></see>が返却されます。</value>
        Public ReadOnly Property PmvName As String
            Get
                ' The PMV model is chosen by connected unit type and capacity rank through
                ' GetPMVModel, not by any stored PMV field. The result is empty when nothing
                ' matches.
                Dim pmvModel = GetPMVModel(Me._equipment, Me.ConnectedUnitType, Me.CapacityRank)
                If pmvModel Is Nothing Then Return String.Empty

                Return pmvModel.Name
            End Get
        End Property

        ''' <summary>
        ''' 選択されているPMVの画像を取得します。
        ''' </summary>
        ''' <param name="format">形式</param>
        ''' <value>該当するデータが取得できない場合<see cref="String.Empty"></see>が返却されます。</value>
        Public ReadOnly Property PmvImage(format As ImageFormat) As String
            Get
                Dim pmvModel = GetPMVModel(Me._equipment, Me.ConnectedUnitType, Me.CapacityRank)
                If pmvModel Is Nothing Then Return String.Empty

                If format = ImageFormat.Raster Then
                    Return pmvModel.Image
                Else
                    Return pmvModel.Metafile
                End If
            End Get
        End Property

#End Region

#Region " オプション設定 "

        ''' <summary>
        ''' ヒーターの利用を示す値を取得または設定します。
        ''' </summary>
        Public Property HasHeater As Boolean
            Get
                Return Me._baseSetting.HasHeater
            End Get
            Set(value As Boolean)
                Me._baseSetting.HasHeater = value
            End Set
        End Property

        Public Property HeaterVolume As Double
            Get
                Return Me._baseSetting.HeaterVolume
            End Get
            Set(value As Double)
                Me._baseSetting.HeaterVolume = value
            End Set
        End Property

        Public ReadOnly Property HeaterImage(ByVal format As ImageFormat) As String
            Get
                If format = ImageFormat.Raster Then
                    ' Heater images come from application setting keys rather than the catalog, so
                    ' they do not depend on model or capacity.
                    Return AppUtils.GetAppSetting("HeaterImage")
                Else
                    Return AppUtils.GetAppSetting("HeaterMetafile")
                End If
            End Get
        End Property

        Public Property IsHumidifier As Boolean
            Get
                Return Me._baseSetting.IsHumidifier
            End Get
            Set(value As Boolean)
                Me._baseSetting.IsHumidifier = value
            End Set
        End Property

        Public Property HumidifierNo As Integer
            Get
                Return Me._baseSetting.HumidifierNo
            End Get
            Set(value As Integer)
                Me._baseSetting.HumidifierNo = value
            End Set
        End Property

        Public ReadOnly Property HumidifierName As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' 室内ユニットの風速を取得または設定します。
        ''' </summary>
        Public Property FanSpeed As Integer
            Get
                Return Me._baseSetting.FanSpeed
            End Get
            Set(value As Integer)
                Me._baseSetting.FanSpeed = value
            End Set
        End Property

        ''' <summary>
        ''' 天井パネルを表す値を取得または設定します。
        ''' </summary>
        Public Property CeilingPanel As String
            Get
                ' Kept as a key-value accessory keyed by the CeilingPanel name of
                ' OptionalAccessory. Nothing comes back when no such entry exists.
                Dim kv = Me._baseSetting.Accessories.GetKeyValueEntity(OptionalAccessory.CeilingPanel.ToString())
                If kv Is Nothing Then Return Nothing

                Return kv.Value
            End Get
            Set(value As String)
                ' Adds the entry on the first write and then sets its value. Writing Nothing still
                ' leaves an entry in place.
                Dim kv = Me._baseSetting.Accessories.GetKeyValueEntity(OptionalAccessory.CeilingPanel.ToString())
                If kv Is Nothing Then
                    kv = New Midarel.Entity.KeyValueEntity With {
                        .Key = OptionalAccessory.CeilingPanel.ToString
                    }
                    Me._baseSetting.Accessories.Add(kv)
                End If

                kv.Value = value
            End Set
        End Property

        Public ReadOnly Property Accessories As Midarel.Entity.KeyValueCollection
            Get
                Return Me._baseSetting.Accessories
            End Get
        End Property

        ''' <summary>
        ''' 室内機が接続される屋外機のID値を取得または設定します。
        ''' </summary>
        Public Property OutdoorUnitNo As Integer
            Get
                ' Key for the outdoor setting lookup used by many members. A number with no
                ' outdoor setting makes them fall back to defaults such as the stored unit type,
                ' single phase, a ratio of 1 and no pipe cap.
                Return Me._baseSetting.OutdoorUnitNo
            End Get
            Set(value As Integer)
                Me._baseSetting.OutdoorUnitNo = value
            End Set
        End Property

#End Region

#Region " 機器選定条件 "

        ''' <summary>
        ''' 接続されている屋外機が設定する最小分岐回路容量を取得
        ''' </summary>
        Public ReadOnly Property MinimumCircuit As Double
            Get
                ' Electrical values fall back to 0 when no catalog capacity is selected;
                ' RunningCurrent and OvercurrentProtection below follow the same rule.
                Dim result As Double = 0

                Dim currentCapacity = Me.Capacity
                If currentCapacity IsNot Nothing Then result = currentCapacity.MinimumCircuit

                Return result
            End Get
        End Property

        Public ReadOnly Property RunningCurrent As Double
            Get
                Dim result As Double = 0

                Dim currentCapacity = Me.Capacity
                If currentCapacity IsNot Nothing Then result = currentCapacity.RunningCurrent

                Return result
            End Get
        End Property

        Public ReadOnly Property OvercurrentProtection As Double
            Get
                Dim currentCapacity = Me.Capacity
                If currentCapacity IsNot Nothing Then Return currentCapacity.OvercurrentProtection

                Return 0
            End Get
        End Property

        Public ReadOnly Property RefrigerantCompensation As Double
            Get
                ' A selection-table value keyed by connected unit type, model type, capacity name
                ' and MainPower takes precedence. Otherwise the catalog capacity's compensation is
                ' used, or 0 when there is no capacity.
                Dim refrigerant = Me._unitManager.GetIndoorRefrigerant(Me.ConnectedUnitType, CType(Me.ModelType, ModelTypes), Me.CapacityName, Me.MainPower)
                If refrigerant.HasValue Then Return refrigerant.Value

                Dim currentCapacity = Me.Capacity
                Return If(currentCapacity Is Nothing, 0, currentCapacity.RefrigerantCompensation)
            End Get
        End Property

        ''' <summary>
        ''' 定格能力を参照して接続屋外機が設定するオプション条件と整合が取れているかをチェックします。
        ''' </summary>
        ''' <returns>整合がとれていればTrue、そうでなければFalse</returns>
        Public Function CheckCapacity() As Boolean
            ' Checks the currently selected catalog capacity, using the indoor pipe difference
            ' option as the piping switch.
            Return Me.CheckCapacity(Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck)
        End Function

        ''' <summary>
        ''' 定格能力を参照して接続屋外機が設定するオプション条件と整合が取れているかをチェックします。
        ''' </summary>
        ''' <returns>整合がとれていればTrue、そうでなければFalse</returns>
        ''' <param name="pipingCheck">配管補正を考慮する場合<c>True</c></param>
        Public Function CheckCapacity(ByVal pipingCheck As Boolean) As Boolean
            Dim currentCapacity = Me._equipment.GetIndoorCapacity(Me.ModelType, Me.CapacityNo)
            ' The current selection fails the check outright when it has no catalog entry.
            If currentCapacity Is Nothing Then Return False

            Return Me.CheckCapacity(currentCapacity, pipingCheck)
        End Function

        ''' <summary>
        ''' Checks a candidate capacity in a fixed order and fails on the first shortfall: airflow
        ''' for duct models, cooling when that check is enabled, sensible when enabled and the model
        ''' type is not 14 or 24, then heating with no option gate. Requirements and conditions come
        ''' from this unit and only the ratings come from capacity, so GetRequestCapacity can try
        ''' candidates without changing CapacityNo.
        ''' </summary>
        Public Function CheckCapacity(ByVal capacity As Midarel.Entity.IndoorCapacity, ByVal pipingCheck As Boolean) As Boolean

            ' Only duct models are checked for airflow; other models go straight to the capacity
            ' checks.
            If Me.IsDuct Then
                '室内機がダクト形であり、最大風量が必要風量に満たない場合
                If DoubleUtils.NearlyLess(capacity.AirFlowVolume, Me.AirFlowVolume) Then
                    '許容できる風量ではなく整合はとれない
                    Return False
                End If
            End If

            If Me._settings.OptionSetting.Specify.IsCheckCoolingCapacity() Then
                '定格冷房能力よりも必要能力大きい場合
                Dim cooling = Me.GetReviseCoolingCapacity(capacity.CoolingCapacity, pipingCheck)
                ' The revised value was rounded to two decimals by the two-argument overload
                ' before this comparison.
                If CheckLoad(capacity.CoolingCapacity, cooling, Me.RequiredCoolingCapacity) = False Then
                    '補正能力よりも必要能力大きい場合
                    '整合はとれない
                    Return False
                End If
            End If

            If Me._settings.OptionSetting.Specify.IsCheckSensibleCapacity() AndAlso Me.IsCheckSensibleModel() Then
                '定格顕熱能力よりも必要能力大きい場合
                Dim sensible = Me.GetReviseSensibleCapacity(capacity.CoolingCapacity, capacity.SensibleCapacity, pipingCheck)

                ' The sensible revision starts from both the candidate's cooling and sensible
                ' ratings, so both catalog figures matter here.
                If CheckLoad(capacity.SensibleCapacity, sensible, Me.RequiredSensibleCapacity) = False Then
                    '補正能力よりも必要能力大きい場合
                    '整合はとれない
                    Return False
                End If
            End If

            Dim heating = Me.GetReviseHeatingCapacity(capacity.HeatingCapacity, pipingCheck)
            ' The heating comparison is the final answer once the earlier checks have passed.
            Return CheckLoad(capacity.HeatingCapacity, heating, Me.RequiredHeatingCapacity)
        End Function

        Private Function IsCheckSensibleModel() As Boolean
            ' Model types 14 and 24 are excluded from the sensible check; SC uses the same pair to
            ' hide its sensible string.
            Return Me.ModelType <> 14 AndAlso
                   Me.ModelType <> 24
        End Function

        Private Function CheckLoad(rated As Double, revise As Double, required As Double) As Boolean

            ' With load sharing the catalog rating is compared with the requirement; otherwise the
            ' revised value is. Example: rated 5.6, revised 5.0 and required 5.2 pass with load
            ' sharing and fail without it.
            Dim target As Double = If(Me._settings.OptionSetting.Condition.UseLoadSharing, rated, revise)
            If DoubleUtils.NearlyLess(target, required) Then Return False

            Return True
        End Function

        Public Function GetReviseCoolingCapacity() As Double Implements ICapable.GetReviseCoolingCapacity
            ' The ICapable entry returns the unrounded value, with the piping switch taken from
            ' the indoor pipe difference option.
            Return Me.GetReviseCoolingCapacity(Nothing)
        End Function

        Public Function GetReviseCoolingCapacity(ByVal digit As Nullable(Of Integer)) As Double
            Return Me.GetReviseCoolingCapacity(Me.CoolingCapacity, Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck, digit)
        End Function

        Public Function GetReviseCoolingCapacity(ByVal beforeCapacity As Double, ByVal available As Boolean) As Double
            ' The two-argument form rounds to two decimals; CheckCapacity uses it.
            Return GetReviseCoolingCapacity(beforeCapacity, available, 2)
        End Function

        Public Function GetReviseCoolingCapacity(ByVal beforeCapacity As Double, ByVal available As Boolean, ByVal digit As Nullable(Of Integer)) As Double
            '定格風量比の取得
            Dim ratedFanFactor As Double = GetRatedFanFactor()
            ' The rated fan factor for the current FanSpeed is applied here. The private overload
            ' takes the fan ratio as a parameter so the sensible path can pass 1.
            Return GetReviseCoolingCapacity(beforeCapacity, available, digit, ratedFanFactor)
        End Function

        ''' <summary>
        ''' Gathers the inputs for IndoorCalculater.ReviseCoolingCapacity: equivalent length and
        ''' height difference to the outdoor unit; the outdoor unit's cooling equation type and
        ''' capacity name, passed with available and the length unit to PipingCalculater for the
        ''' correction ratio; the temperature ratio for the indoor conditions; the given fan ratio;
        ''' and the configured indoor cooling altitude.
        ''' </summary>
        Private Function GetReviseCoolingCapacity(ByVal beforeCapacity As Double, ByVal available As Boolean, ByVal digit As Nullable(Of Integer), ByVal fanRatio As Double) As Double
            '相当配管長の取得
            Dim equivalentLength As Double = Me.GetEquivalentLength()

            '高低差の取得
            Dim heightDifference As Double = Me.GetHightDifference()

            '検索する式の種類の取得
            Dim equationType As Midarel.EquationTypes = Me.GetCoolingEquationType()

            '補正係数の取得
            Dim correctionRatio = Calculater.PipingCalculater.CoolingCorrectionRatio(
                equivalentLength, heightDifference,
                Me.ConnectedUnitType, Me.GetConnectedOutdoorCapacityName(),
                equationType, available, Me._settings.OptionSetting.View.LengthUnit)

            '冷房温度比の取得
            Dim temperatureRatio As Double = Me.GetCoolingTemperatureRatio()

            '冷房高度比の取得
            Dim altitude As Double = Me._settings.OptionSetting.Condition.Altitude.IndoorCooling

            Dim result = Calculater.IndoorCalculater.ReviseCoolingCapacity(
                beforeCapacity, temperatureRatio, correctionRatio, fanRatio, altitude)

            ' A null digit returns the raw result; otherwise the result is rounded with RoundHarf
            ' to that many decimals.
            If digit Is Nothing Then Return result

            Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(result, digit.Value)

        End Function

        Public Function GetReviseSensibleCapacity() As Double Implements ICapable.GetReviseSensibleCapacity
            Return Me.GetReviseSensibleCapacity(Nothing)
        End Function

        Public Function GetReviseSensibleCapacity(ByVal digit As Nullable(Of Integer)) As Double
            Return Me.GetReviseSensibleCapacity(Me.CoolingCapacity, Me.SensibleCapacity, Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck, digit)
        End Function

        Public Function GetReviseSensibleCapacity(ByVal beforeCoolingCapacity As Double, ByVal beforeSensibleCapacity As Double, ByVal available As Boolean) As Double
            Return Me.GetReviseSensibleCapacity(beforeCoolingCapacity, beforeSensibleCapacity, available, 2)
        End Function

        ''' <summary>
        ''' Revised cooling is computed with fan ratio 1, so the rated fan factor is not applied;
        ''' the sensible fan factor is applied after the cap instead. digit also rounds that
        ''' intermediate cooling value. Example: revised cooling 5.0 and a calculated sensible value
        ''' of 5.3 give 5.0 after the cap, and a sensible fan factor of 95 gives 4.75.
        ''' </summary>
        Public Function GetReviseSensibleCapacity(ByVal beforeCoolingCapacity As Double, ByVal beforeSensibleCapacity As Double, ByVal available As Boolean, ByVal digit As Nullable(Of Integer)) As Double

            '補正後冷房能力の取得
            Dim revisedCooling = Me.GetReviseCoolingCapacity(beforeCoolingCapacity, available, digit, 1)

            ' This temperature ratio uses capacity rank with both CoolingDry and CoolingWet,
            ' unlike GetCoolingTemperatureRatio, which passes one wet-bulb value and the selection
            ' mode.
            Dim temperatureRatio As Double = Calculater.IndoorCalculater.CoolingTemperatureRatio(
                                                    CType(Me.ModelType, ModelTypes), Me.CapacityRank, Me.CoolingDry, Me.CoolingWet, TemperatureSourceCondition.Create(Me._settings))

            Dim revisedSensible As Double = Calculater.IndoorCalculater.CalculateCoolingCapacity(
                                             revisedCooling, beforeCoolingCapacity, beforeSensibleCapacity, temperatureRatio)

            '顕熱は冷房能力よりも必ず下回る
            If revisedSensible > revisedCooling Then revisedSensible = revisedCooling

            '風量比による補正
            revisedSensible = revisedSensible * Me.GetSensibleFanFactor()

            If digit Is Nothing Then Return revisedSensible
            Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(revisedSensible, digit.Value)

        End Function

        Public Function GetReviseHeatingCapacity() As Double Implements ICapable.GetReviseHeatingCapacity
            Return Me.GetReviseHeatingCapacity(Nothing)
        End Function

        Public Function GetReviseHeatingCapacity(ByVal digit As Nullable(Of Integer)) As Double
            Return Me.GetReviseHeatingCapacity(Me.HeatingCapacity, Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck, digit)
        End Function

        Public Function GetReviseHeatingCapacity(ByVal beforeCapacity As Double, ByVal available As Boolean) As Double
            Return GetReviseHeatingCapacity(beforeCapacity, available, 2)
        End Function

        ''' <summary>
        ''' Same structure as the cooling revision, but the rated fan factor is applied directly,
        ''' and it reads the heating equation type, the heating temperature ratio and the indoor
        ''' heating altitude.
        ''' </summary>
        Public Function GetReviseHeatingCapacity(ByVal beforeCapacity As Double, ByVal available As Boolean, ByVal digit As Nullable(Of Integer)) As Double
            '相当配管長の取得
            Dim equivalentLength As Double = Me.GetEquivalentLength()

            '高低差の取得
            Dim heightDifference As Double = Me.GetHightDifference()

            '検索する式の種類の取得
            Dim equationType As Midarel.EquationTypes = Me.GetHeatingEquationType()

            '定格風量比の取得
            Dim ratedFanFactor As Double = GetRatedFanFactor()

            '暖房温度比の取得
            Dim temperatureRatio As Double = Me.GetHeatingTemperatureRatio()

            '補正係数の取得
            Dim correctionRatio = Calculater.PipingCalculater.HeatingCorrectionRatio(
                equivalentLength, heightDifference,
                Me.ConnectedUnitType, Me.GetConnectedOutdoorCapacityName(),
                equationType, available, Me._settings.OptionSetting.View.LengthUnit)

            '暖房高度比の取得
            Dim altitude As Double = Me._settings.OptionSetting.Condition.Altitude.IndoorHeating

            Dim result = Calculater.IndoorCalculater.ReviseHeatingCapacity(
                beforeCapacity, temperatureRatio, correctionRatio, ratedFanFactor, altitude)

            If digit Is Nothing Then Return result

            Return VALRIVIA.Framework.Util.NumberUtils.RoundHarf(result, digit.Value)

        End Function


        ''' <summary>
        ''' 冷房温度比を取得します。
        ''' </summary>
        ''' <returns>冷房温度比</returns>
        Public Function GetCoolingTemperatureRatio() As Double
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me._baseSetting.OutdoorUnitNo)

            ' Without a linked outdoor unit the selection mode defaults to Standard. Only in
            ' FA_Intake mode is the outdoor setting's FA intake wet-bulb value used instead of the
            ' unit's own CoolingWet; that branch is reached only when an outdoor setting exists,
            ' and .Value needs that setting to hold a value.
            Dim mode = If(outdoorSetting?.IndoorSelectionMode, IndoorSelectionMode.Standard)

            Dim wet As Double =
                If(mode = IndoorSelectionMode.FA_Intake,
                  outdoorSetting.CoolingWetForFAIntake.Value, Me.CoolingWet)

            Return Calculater.IndoorCalculater.CoolingTemperatureRatio(
                                            CType(Me.ModelType, ModelTypes), Me.CapacityRank, wet, mode, TemperatureSourceCondition.Create(Me._settings))
        End Function

        ''' <summary>
        ''' 暖房温度比を取得します。
        ''' </summary>
        ''' <returns>暖房温度比</returns>
        Public Function GetHeatingTemperatureRatio() As Double
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me._baseSetting.OutdoorUnitNo)

            ' Same mode rule as cooling. In FA_Intake mode the outdoor setting's FA intake
            ' dry-bulb value replaces the unit's HeatingWet, and the heating ratio is looked up by
            ' capacity name rather than rank.
            Dim mode = If(outdoorSetting?.IndoorSelectionMode, IndoorSelectionMode.Standard)

            Dim dry As Double =
                If(mode = IndoorSelectionMode.FA_Intake,
                  outdoorSetting.HeatingDryForFAIntake.Value, Me.HeatingWet)
            Return Calculater.IndoorCalculater.HeatingTemperatureRatio(
                                            CType(Me.ModelType, ModelTypes), Me.CapacityName, dry, mode, TemperatureSourceCondition.Create(Me._settings))

        End Function

        ''' <summary>
        ''' 定格風量比を取得します。
        ''' </summary>
        ''' <returns>定格風量比</returns>
        Private Function GetRatedFanFactor() As Double
            '定格風量比の取得
            Select Case Me.FanSpeed
                ' Factors are stored as percentages and divided by 100; for example, a medium
                ' rated factor of 90 gives 0.9. A FanSpeed outside High, Medium and Low throws, so
                ' every revised cooling and heating capacity needs one of these three.
                Case Midarel.FanSpeeds.High : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.HighRated.Value / 100
                Case Midarel.FanSpeeds.Medium : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.MediumRated.Value / 100
                Case Midarel.FanSpeeds.Low : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.LowRated.Value / 100
                Case Else : Throw New InvalidOperationException("無効な風速が設定されています。")
            End Select
        End Function

        ''' <summary>
        ''' 顕熱風量比を取得します。
        ''' </summary>
        ''' <returns>顕熱風量比</returns>
        Private Function GetSensibleFanFactor() As Double
            '顕熱風量比の取得
            Select Case Me.FanSpeed
                ' Same percentage rule with the sensible factors; it is reached only from the
                ' sensible revision.
                Case Midarel.FanSpeeds.High : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.HighSensible.Value / 100
                Case Midarel.FanSpeeds.Medium : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.MediumSensible.Value / 100
                Case Midarel.FanSpeeds.Low : Return Me._settings.OptionSetting.Condition.Indoor.FanSpeedFactor.LowSensible.Value / 100
                Case Else : Throw New InvalidOperationException("無効な風速が設定されています。")
            End Select
        End Function

        ''' <summary>
        ''' Total equivalent length for the piping correction: the branch sum from the first
        ''' branching plus the outdoor unit's own equivalent pipe length and its maximum equivalent
        ''' pipe length. Example: 8 m + 20 m + 5 m = 33 m; without a linked outdoor unit only the 8
        ''' m remains.
        ''' </summary>
        Public Function GetEquivalentLength() As Double
            '先頭分岐～現在点までの相当配管長の取得
            Dim equivalentLength As Double = Me.EquivalentLengthFromFirstBranching

            '接続されている室外機を取得
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            If outdoorSetting IsNot Nothing Then
                Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

                '本邦～先頭分岐間の配管長と室外機最大相当配管長を足す
                equivalentLength += outdoor.EquivalentPipeLength + outdoor.MaxEquivalentPipeLength
            End If

            Return equivalentLength
        End Function

        Private Function GetHightDifference() As Double
            ' The stored height difference is negated first. With a linked outdoor unit, its
            ' magnitude then grows by the outdoor unit's maximum height difference, keeping the
            ' sign, and again by the PMV height when a PMV sits at a position other than the
            ' outdoor unit's. Example: HeightDiff 5 gives −5, a maximum of 2 gives −7, and a PMV
            ' height of 0.3 gives −7.3. A zero difference stays 0.
            Dim difference As Double = Me.HeightDiff * -1

            '高低差の取得
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            If outdoorSetting IsNot Nothing Then
                Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

                '指定されたユニットの高低差が室内ユニット基準の時、正負逆にする
                If difference > 0 Then
                    difference += outdoor.MaxHeightDiff
                ElseIf difference < 0 Then
                    difference -= outdoor.MaxHeightDiff
                End If

                If Me.IsPmv AndAlso Me.PmvPosition <> outdoor.OutdoorUnitPosition Then
                    If difference > 0 Then
                        difference += Me.PmvHeight
                    ElseIf difference < 0 Then
                        difference -= Me.PmvHeight
                    End If
                End If
            End If

            Return difference
        End Function

        Private Function GetConnectedOutdoorCapacityName() As String
            '接続されている室外機を取得
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            ' Empty string when no outdoor unit is linked; the piping correction receives it as
            ' the outdoor capacity name.
            If outdoorSetting Is Nothing Then Return ""

            Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

            Return outdoor.CapacityName
        End Function

        Public Function GetCoolingEquationType() As Midarel.EquationTypes
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            ' Return Nothing yields the default value of EquationTypes when no outdoor unit is
            ' linked; the heating version below does the same.
            If outdoorSetting Is Nothing Then Return Nothing

            Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

            Return outdoor.CoolingEquationType

        End Function

        Public Function GetHeatingEquationType() As Midarel.EquationTypes
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            If outdoorSetting Is Nothing Then Return Nothing

            Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

            Return outdoor.HeatingEquationType

        End Function

#End Region


        ''' <summary>
        ''' オートが有効な場合に選択されるべき容量に更新します。
        ''' </summary>
        Public Sub UpdateSelectedCapacity()
            ' Nothing changes unless automatic capacity is on and a model type is set.
            If Me.CapacityAuto = False OrElse Me.ModelType = 0 Then Return

            ' Falls back to GetCapacityAsFarAsRequestable when nothing meets the load. When that
            ' fallback also returns nothing, CapacityNo is left as it is.
            Dim requestCapacity As Midarel.Entity.IndoorCapacity = Me.GetRequestCapacity()
            '要求を満たす容量が取得できた場合は、取得できた容量が対象に
            '取得困難な場合は接続できる最大限の容量が積載可能とする。
            If requestCapacity Is Nothing Then requestCapacity = Me.GetCapacityAsFarAsRequestable()
            If requestCapacity Is Nothing Then Return
            ' Once the candidate's number is stored, Capacity and each derived value resolve to
            ' it.
            Me.CapacityNo = requestCapacity.No

        End Sub

        ''' <summary>
        ''' 使用可能であり、定格能力を満たす容量が存在すればその値、存在しない場合Nothingを返します。
        ''' </summary>
        ''' <returns>存在しない場合Nothing</returns>
        Public Function GetRequestCapacity() As Midarel.Entity.IndoorCapacity
            Return Me.GetRequestCapacity(Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck)
        End Function

        ''' <summary>
        ''' 使用可能であり、定格能力を満たす容量が存在すればその値、存在しない場合Nothingを返します。
        ''' </summary>
        ''' <param name="pipingCheck">指示 True／ 指示無し False</param>
        ''' <returns>存在しない場合Nothing</returns>
        Public Function GetRequestCapacity(pipingCheck As Boolean) As Midarel.Entity.IndoorCapacity
            ' Tries the selectable capacities for the connected unit type and outdoor phase in
            ' development-number order and returns the first that passes CheckCapacity. Nothing
            ' comes back when none passes or the list is empty.
            Dim result As Midarel.Entity.IndoorCapacity = Nothing

            For Each candidate In Me.GetSelectableCapacity(Me.ConnectedUnitType, Me.OutdoorPhaseSystem)
                If Me.CheckCapacity(candidate, pipingCheck) Then
                    result = candidate
                    Exit For
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' 選択可能な容量の中で一番小さい容量条件を返却します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' 容量は小さいが見つからない場合、一番大きい容量条件を返却します。
        ''' </remarks>
        Public Function GetCapacityAsFarAsRequestable() As Midarel.Entity.IndoorCapacity

            ' Differs from GetRequestCapacity in two ways: the phase argument is 0 instead of the
            ' outdoor unit's phase, and when no candidate passes, the last candidate in
            ' development-number order is returned rather than Nothing. An empty candidate list
            ' still gives Nothing.
            Dim indoorspecify = Me._settings.OptionSetting.Specify.IndoorPipeDiffCheck
            Dim result As Midarel.Entity.IndoorCapacity = Nothing

            Dim last As Midarel.Entity.IndoorCapacity = Nothing

            For Each candidate In Me.GetSelectableCapacity(Me.ConnectedUnitType, 0)

                last = candidate
                If Me.CheckCapacity(candidate, indoorspecify) Then
                    result = candidate
                    Exit For
                End If
            Next

            Return If(result, last)
        End Function

        Private Function GetSelectableCapacity(unitType As Integer, phaseSystem As PhaseSystem) As IEnumerable(Of Midarel.Entity.IndoorCapacity)
            Dim unitTypeNos As IEnumerable(Of Integer)
            If unitType = 0 Then
                ' Unit type 0 widens the search to every outdoor unit number in the catalog.
                unitTypeNos = Me._equipment.Outdoor.Select(Function(o) o.No)
            Else
                unitTypeNos = {unitType}
            End If

            Dim col As Midarel.Entity.IndoorCapacityCollection =
                Me._equipment.GetSelectableCapacity(unitTypeNos, {Me.ModelType}, phaseSystem)
            ' Sorting fixes the order that the first-match searches above depend on.
            col.SortByDevelopmentNo()

            Return col

        End Function
#Region "ツリー"

        ''' <summary>
        ''' 親子関係に在るかを評価します。
        ''' </summary>
        ''' <param name="other">比較対象のDetailsです。</param>
        ''' <returns>親子間であればTrue して返却されます。</returns>
        Public Function IsParentChildRelationship(other As IndoorDetails) As Boolean
            If other Is Nothing Then Return False

            ' The same instance counts as related.
            If Me Is other Then Return True

            ' Either this unit heads a group and other's ParentID is its No, or this unit is a
            ' Family member sharing other's ParentID. Example: a head with No 3 asked about a
            ' member with ParentID 3 matches; the member asked about the head matches only if the
            ' head's ParentID is also 3.
            Return (Me.GroupType = GroupTypes.SingleORGroup AndAlso Me.No = other.ParentID _
                    OrElse _
                      Me.GroupType = GroupTypes.Family AndAlso Me.ParentID = other.ParentID _
                    )
        End Function

        ''' <summary>
        ''' 同グループであるかを取得します。
        ''' </summary>
        ''' <param name="other">比較対象のDetailsです。</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' 親子関係にある場合も含まれます。
        ''' </remarks>
        Public Function IsSameGroup(other As IndoorDetails) As Boolean
            ' Unlike IsParentChildRelationship, Nothing here throws ArgumentNullException. The
            ' extra clause also accepts two Family members with the same ParentID.
            If other Is Nothing Then Throw New ArgumentNullException("other")

            Return Me.IsParentChildRelationship(other) OrElse
                   Me.GroupType = GroupTypes.Family AndAlso other.GroupType = GroupTypes.Family AndAlso Me.ParentID = other.ParentID
        End Function

#End Region

        ''' <summary>
        ''' 選択可能な容量に存在する室内ユニットであるかを判定します。
        ''' </summary>
        ''' <returns>存在する場合true</returns>
        ''' <remarks></remarks>
        Public Function IsSelectedSupportModel() As Boolean

            Return Me.IsSelectedSupportModel(Me.ConnectedUnitType, Me.OutdoorPhaseSystem)
        End Function

        ''' <summary>
        ''' 選択可能な容量に存在する室内ユニットであるかを判定します。
        ''' </summary>
        ''' <param name="unitType">選択された機種</param>
        ''' <returns>存在する場合true</returns>
        Public Function IsSelectedSupportModel(unitType As Integer, phaseSystem As PhaseSystem) As Boolean

            ' Tests whether the current catalog capacity is among the selectable ones for the
            ' given unit type and phase. When it is and an outdoor unit is linked, the DxIF
            ' one-by-one rule on that outdoor setting decides; with no outdoor unit, membership
            ' alone gives True.
            Dim currentCapacity = Me.Capacity
            Dim caps = New Midarel.Entity.IndoorCapacityCollection
            caps.AddRange(Me.GetSelectableCapacity(unitType, phaseSystem))

            If caps.Contains(currentCapacity) = False Then
                Return False
            Else
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me._baseSetting.OutdoorUnitNo)
                If outdoorSetting IsNot Nothing Then
                    Dim ruleDxIF = New Connects.Rules.DxIF.DxIFRAOneByOneRule(Me._settings, Me._equipment)
                    Return ruleDxIF.Result(outdoorSetting).IsPass
                End If

                Return True
            End If
        End Function

        ''' <summary>
        ''' 室内ユニットが接続されている屋外ユニットの分配率よりも冷房・暖房共に不足しているかを取得します。
        ''' </summary>
        ''' <returns>false 経路がない、不足していない／ true いずれか不足している</returns>
        Public Function IsOverDivideCapacity() As Boolean
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            If outdoorSetting Is Nothing Then Return False

            Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

            ' The ratios and the cooling-only flag come from the linked outdoor unit; with no
            ' outdoor unit the result is False.
            Return Me.IsOverDivideCapacity(outdoor.GetCoolingSlc(), outdoor.GetHeatingSlc(), outdoor.IsCoolingOnly())

        End Function

        ''' <summary>
        ''' 室内ユニットが接続されている屋外ユニットの分配率よりも冷房・暖房共に不足しているかを取得します。
        ''' </summary>
        ''' <param name="coolingDivideRatio">冷房分配率</param>
        ''' <param name="heatingDivideRatio">暖房分配率</param>
        ''' <param name="isCoolingOnly">冷房のみの屋外ユニットであればtrue</param>
        ''' <returns>false 経路がない、不足していない／ true いずれか不足している</returns>
        Public Function IsOverDivideCapacity(coolingDivideRatio As Double, heatingDivideRatio As Double, isCoolingOnly As Boolean) As Boolean

            ' Uses the uncapped divided capacity for each ratio. Example: ratio 0.9 on a 5.6 kW
            ' rating gives 5.04, short of a 5.2 kW requirement, so True. Heating is skipped when
            ' the outdoor unit is cooling only.
            If DoubleUtils.NearlyLess(Me.DivideCoolingCapacity(coolingDivideRatio), Me.RequiredCoolingCapacity) Then
                Return True
            End If

            If isCoolingOnly = False AndAlso
              DoubleUtils.NearlyLess(Me.DivideHeatingCapacity(heatingDivideRatio), Me.RequiredHeatingCapacity) Then
                '暖房が必要容量を下回っている
                Return True
            End If

            '全ての必要能力を満たしている為、不足はしていない
            Return False
        End Function

        Public Function IsSupplyTerminalVisible() As Boolean
            Select Case Me.ModelType
                ' The supply terminal is shown only for the listed model type numbers; all others
                ' give False.
                Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 23, 24, 25

                    Return True
            End Select

            Return False
        End Function

        ''' <summary>
        ''' 親の機器容量上限を超えているかを評価します。
        ''' </summary>
        ''' <returns></returns>
        Public Function IsParentHeaderExceedTotal() As Boolean

            ' Collects branch ancestors from GetHasBranchParentCollection for the arguments 4 and
            ' 8 and keeps only JointDetails. It returns True at the first joint that exceeds its
            ' connectable horsepower or, failing that, its connectable capacity. One MapRepository
            ' is shared by the collection and the checks.
            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)

            Dim list As New List(Of IUnit)
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 4))
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 8))

            For Each item In list
                Dim unit = TryCast(item, JointDetails)
                If unit IsNot Nothing Then
                    Dim isExceeded = unit.IsExceededConnectableHorsepower(mapRepository)
                    If isExceeded = False Then
                        isExceeded = unit.IsExceededConnectableCapacity(mapRepository)
                    End If
                    If isExceeded Then Return isExceeded
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' 冷房のみの屋外機に接続されており冷房のみであるかを示す値を取得します。
        ''' </summary>
        ''' <returns>
        ''' 振り分けられているユニットについては評価しません。<c>True</c>接続されている屋外機が冷房のみまたは冷房優先の場合
        ''' </returns>
        Public Function IsCoolingOnly() As Boolean
            ' No linked outdoor unit means not cooling only.
            Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
            If outdoorSetting Is Nothing Then Return False

            Dim outdoor = New OutdoorDetails(outdoorSetting, Me._settings, Me._equipment)

            Return outdoor.IsCoolingOnly()
        End Function

        Public Function IsOutputHeating() As Boolean
            ' Heating output needs both the cooling-priority option off and an outdoor unit that
            ' is not cooling only; HC depends on this.
            Return Me._settings.OptionSetting.Specify.PriorityCoolingOnly = False AndAlso
                   Me.IsCoolingOnly = False

        End Function


        ''' <summary>
        ''' 冷媒分岐の超過状態にある状態の値を取得します。
        ''' </summary>
        ''' <returns></returns>
        Public Function GetParentHeaderExceedHorsepower() As Double

            ' Same joint list as IsParentHeaderExceedTotal. It returns the first non-zero
            ' horsepower excess, or 0 when no joint exceeds.
            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)

            Dim list As New List(Of IUnit)
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 4))
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 8))

            For Each item In list
                Dim unit = TryCast(item, JointDetails)
                If unit IsNot Nothing Then
                    Dim exceedHorsepower = unit.GetExceedHorsepowerEachBranch(mapRepository)
                    If exceedHorsepower <> 0 Then
                        Return exceedHorsepower
                    End If
                End If
            Next

            Return 0
        End Function

        ''' <summary>
        ''' 冷媒分岐の超過状態にある状態の値を取得します。
        ''' </summary>
        ''' <returns></returns>
        Public Function GetParentHeaderExceedCapacity() As Double

            ' Capacity counterpart, returning the first non-zero capacity excess over the same
            ' joint list.
            Dim mapRepository = New Controller.MapRepository(Me._settings, Me._equipment)

            Dim list As New List(Of IUnit)
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 4))
            list.AddRange(mapRepository.GetHasBranchParentCollection(Me, 8))

            For Each item In list
                Dim unit = TryCast(item, JointDetails)
                If unit IsNot Nothing Then
                    Dim exceedCapacity = unit.GetExceedCapacityEachBranch(mapRepository)
                    If exceedCapacity <> 0 Then
                        Return exceedCapacity
                    End If
                End If
            Next

            Return 0
        End Function

        ''' <summary>
        ''' 接続されているFSUnitを取得します。
        ''' </summary>
        ''' <returns>存在しない場合Nothingを返却</returns>
        ''' <remarks>直接接続されているFSUnitに限った話で、先祖に該当するユニットではありません</remarks>
        Public Function GetConnectedFSUnit() As FSUnitDetails
            Dim map = New Controller.MapRepository(Me._settings, Me._equipment)

            ' The unit MapRepository returns for the FSUnit data type is cast to FSUnitDetails
            ' with DirectCast.
            Return DirectCast(map.GetParentTypeEquality(Me, DataType.FSUnit), FSUnitDetails)
        End Function

        ''' <summary>
        ''' FSUnitに接続されているかを評価します。
        ''' </summary>
        ''' <returns>該当すればtrue しなければfalse して返却されます。</returns>
        Public Function IsConnectedFSUnit() As Boolean
            Return GetConnectedFSUnit() IsNot Nothing
        End Function

        ''' <summary>
        ''' FSUnitに対しての接続方式を判定します。
        ''' </summary>
        ''' <returns></returns>
        Public Function GetFSUnitConnectingMethod() As FSUnitConnectingMethod
            Dim map = New Controller.MapRepository(Me._settings, Me._equipment)

            Return GetFSUnitConnectingMethod(map)
        End Function

        ''' <summary>
        ''' FSUnitに対しての接続方式を判定します。
        ''' </summary>
        ''' <returns></returns>
        Public Function GetFSUnitConnectingMethod(map As Controller.MapRepository) As FSUnitConnectingMethod
            ' None when this unit has no parent or no connected FS unit. Direct when the immediate
            ' parent's DrawKey equals the FS unit's, and Group when the FS unit sits further up.
            ' The map argument is used only for the parent lookup, because GetConnectedFSUnit
            ' builds its own repository.
            Dim parent = map.GetParent(Me)
            If parent Is Nothing Then Return FSUnitConnectingMethod.None

            Dim connected As FSUnitDetails = Me.GetConnectedFSUnit()

            If connected Is Nothing Then Return FSUnitConnectingMethod.None

            Return If(parent.DrawKey = connected.DrawKey, FSUnitConnectingMethod.Direct, FSUnitConnectingMethod.Group)
        End Function

        ''' <summary>
        ''' 配管に必要なパイプの数を取得します
        ''' </summary>
        ''' <returns></returns>
        Public Function GetPipeCount() As Integer Implements IUnit.GetPipeCount
            ' Indoor units use two pipes, so HasDischargePipe, which tests for three, is False for
            ' this class.
            Return 2
        End Function

        ''' <summary>
        ''' Dsp管を持つかを評価します。
        ''' </summary>
        ''' <returns>持つ場合true して返却されます。</returns>
        Public Function HasDischargePipe() As Boolean Implements IUnit.HasDischargePipe
            Return Me.GetPipeCount = 3
        End Function
        Public Sub DisconnectPmv()
            ' Clears the PMV flag and resets position, height and length to their type defaults,
            ' so OffsetColumn drops to 0 and GetHightDifference stops adding a PMV height.
            Me._baseSetting.IsPmv = False
            Me._baseSetting.PmvPosition = Nothing
            Me._baseSetting.PmvHeight = Nothing
            Me._baseSetting.PmvLength = Nothing
        End Sub

        Public Overrides Function ToString() As String
            ' The unit's name is what shows up wherever the object is turned into text.
            Return Me.Name
        End Function

        ''' <summary>
        ''' Held only in this object, not in the stored setting, so a new IndoorDetails over the
        ''' same setting starts with False.
        ''' </summary>
        Private _HasLongPipe As Boolean
        ''' <summary>
        ''' 長配管に該当する場合にTrueを返します。
        ''' </summary>
        ''' <remarks>
        ''' 10m超過の場合でも個別に強制を解除した場合<c>False</c>が返却されます。
        ''' </remarks>
        Public Property HasLongPipe As Boolean Implements IUnit.HasLongPipe
            Get
                Return _HasLongPipe
            End Get
            Set(value As Boolean)
                _HasLongPipe = value
            End Set
        End Property

        ''' <summary>
        ''' 系統図における最上位に設置可能な場合<c>True</c>が出力されます。
        ''' </summary>
        Public ReadOnly Property CanBecomeFirst As Boolean Implements IUnit.CanBecomeFirst
            Get
                ' No linked outdoor unit means the unit cannot be first.
                Dim outdoorSetting = Me._settings.OutdoorSettings.GetOutdoorSetting(Me.OutdoorUnitNo)
                If outdoorSetting Is Nothing Then Return False

                ' In FA intake mode only the outdoor-air-processing model type qualifies, and in
                ' ER intake mode only VN; these modes return before the one-by-one test.
                Select Case outdoorSetting.IndoorSelectionMode
                    Case Midarel.IndoorSelectionMode.FA_Intake
                        Return Me.ModelType = ModelTypes.Outdoor_air_processing_type
                    Case Midarel.IndoorSelectionMode.ER_Intake
                        Return Me.ModelType = ModelTypes.VN
                End Select

                ' For the indoor one-by-one model type, the boundary AllowableManager gives for
                ' the outdoor unit type must not exceed MainPower; for example, a boundary of 8
                ' with MainPower 10 gives True. A missing boundary gives False.
                If Me.ModelType = ModelTypes.indoor_one_by_one Then
                    Dim allowableManager = New Manager.AllowableManager
                    Dim maybe = allowableManager.GetBoundaryDxIFRACapacityOneByOne(outdoorSetting.UnitType)
                    Return maybe.Match(Of Boolean)(Function(boundary) boundary <= Me.MainPower,
                                                     Function() False)
                End If

                Return False
            End Get
        End Property

        ''' <summary>
        ''' 一拍子リモコンを使用するか否かを取得します。
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property OneByOne As Boolean
            Get
                ' True when the diagram parent key begins with the letter O.
                Return Me._baseSetting.DrawParentKey.StartsWith("O")
            End Get
        End Property

    End Class


End Namespace
