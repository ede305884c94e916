Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Controller

Namespace Connects.Rules.FSUnit
    ''' <summary>
    ''' FS ユニットの容量チェックを表すクラスです。
    ''' </summary>
    Public Class FSUnitConnectingRule
        ''' <summary>
        ''' 設定を表すオブジェクトを取得します。
        ''' </summary>
        Private _settings As Midarel.Entity.Settings

        ''' <summary>
        ''' 機器を表すオブジェクトを取得します。
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity

        ''' <summary>
        ''' Shared by every branch, parent and child lookup below, so all checks read connections
        ''' from the same map instance.
        ''' </summary>
        Private _map As MapRepository

        ''' <summary>
        ''' インスタンスを初期化します。
        ''' </summary>
        ''' <param name="settings">設定を表すオブジェクト。</param>
        ''' <param name="equipment">機器を表すオブジェクト。</param>
        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            Me._settings = settings
            Me._equipment = equipment
            ' Built from the two fields above, so they must be assigned first.
            Me._map = New MapRepository(Me._settings, Me._equipment)
        End Sub
        ''' <summary>
        ''' すべて連結が可能か判別します。
        ''' </summary>
        ''' <returns>すべて連結が可能なら r:Midarel.St.Connects.FSUnitConnectingResult.OK を返します。</returns>
        Public Function SustainableConnection() As FSUnitConnectingResult
            '室外に繋がっている FS ユニットをすべてチェック
            For Each fsSetting In Me._settings.FSUnitSettings.Where(Function(fs) Me._settings.OutdoorSettings.Any(Function(o) o.No = fs.DrawOutdoorUnitNo))
                ' The filter skips FS units whose outdoor number matches no outdoor setting. The
                ' first non-OK result stops the scan, so only one problem is reported per call.
                Dim result = Me.SustainableConnection(fsSetting)

                If result <> FSUnitConnectingResult.OK Then
                    Return result
                End If
            Next

            ' Also returned when there are no FS units, or none is attached to an existing
            ' outdoor.
            Return FSUnitConnectingResult.OK
        End Function
        ''' <summary>
        ''' 指定された FS ユニットが容量内で連結しているか判別します。
        ''' </summary>
        ''' <param name="fsUnitSetting">連結状態を調べる FS ユニットを表すオブジェクト。</param>
        ''' <returns>連結状態に問題なければ r:Midarel.St.Connects.FSUnitConnectingResult.OK を返します。</returns>
        Public Function SustainableConnection(ByVal fsUnitSetting As Midarel.Entity.FSUnitSetting) As FSUnitConnectingResult
            Dim fsUnitDetail = New FSUnitDetails(fsUnitSetting, Me._settings, Me._equipment)

            Return Me.SustainableConnection(fsUnitDetail)
        End Function
        ''' <summary>
        ''' 指定された FS ユニットが容量内で連結しているか判別します。
        ''' </summary>
        ''' <param name="fsUnitDetail">連結状態を調べる FS ユニットを表すオブジェクト。</param>
        ''' <returns>連結状態に問題なければ r:Midarel.St.Connects.FSUnitConnectingResult.OK を返します。</returns>
        Private Function SustainableConnection(ByVal fsUnitDetail As FSUnitDetails) As FSUnitConnectingResult
            Dim unitType = Me.GetUnitType(fsUnitDetail)

            If Not unitType.IsConnectableFSUnit() Then
                ' A unit type that cannot take FS units reports Changing before any capacity check
                ' runs.
                Return FSUnitConnectingResult.Changing
            End If

            Dim fsUnitGroup = New FSUnitConnectedGroup(fsUnitDetail, Me._map)

            'すべてのパターンで適合する機種が見つからない場合
            If Not Me.ExistsSelectable(unitType, fsUnitGroup) Then
                '台数オーバーしたかチェック
                If Me.TooManyConnectionCount(unitType, fsUnitGroup) Then
                    ' Count is tested before power, so a group over both limits reports TooMany.
                    Return FSUnitConnectingResult.TooMany
                End If

                '容量オーバー（台数と馬力を同時に満たす機種がない場合も含む）
                Return FSUnitConnectingResult.ExceedCapacity
            End If

            ' The branch helpers throw InvalidOperationException for a unit type without
            ' multi-port support, so only multi-port units reach them.
            If fsUnitDetail.IsMultiPort Then
                'マルチポートの場合は分岐の容量をオーバーしているかチェック
                If Me.ExceedBranchCapacity(unitType, fsUnitDetail) Then
                    ' Branch capacity is reported ahead of a cross-over between branches.
                    Return FSUnitConnectingResult.ExceedBranchCapacity
                End If

                '分岐間室内連結チェック
                If Me.ConnectingCrossOverGroup(unitType, fsUnitDetail) Then
                    Return FSUnitConnectingResult.CrossOverGroup
                End If
            End If

            Return FSUnitConnectingResult.OK
        End Function
        ''' <summary>
        ''' 指定された室内が追加できるかを判別します。
        ''' </summary>
        ''' <param name="fsUnitDetail">連結状態を調べる FS ユニットを表すオブジェクト。</param>
        ''' <param name="addTarget">追加する室内設定を表すオブジェクト。</param>
        ''' <returns>追加できるなら true、できないなら false。</returns>
        Public Function IsAddableIndoor(fsUnitDetail As FSUnitDetails, addTarget As IndoorDetails, portIndex As Integer) As Boolean
            Dim unitType = Me.GetUnitType(fsUnitDetail)

            '分岐の容量をオーバーするかチェック
            If fsUnitDetail.IsMultiPort Then
                ' portIndex picks the branch the indoor would join. Only that branch's total plus
                ' the new power is compared to the limit.
                If Me.ExceedBranchCapacity(unitType, addTarget, fsUnitDetail, portIndex) Then Return False

                '分岐間室内連結チェック
                If Me.ConnectingCrossOverGroup(unitType, addTarget, fsUnitDetail, portIndex) Then Return False
            End If

            Dim fsUnitGroup = New FSUnitConnectedGroup(fsUnitDetail, Me._map)

            ' The candidate counts as one more indoor and adds its MainPower, so one model must
            ' accept both new totals together.
            Return Me.ExistsSelectable(unitType, fsUnitGroup, addTarget)
        End Function
        ''' <summary>
        ''' 指定された FS ユニットの機種を取得します。
        ''' </summary>
        ''' <param name="fsUnit">機種を調べる FS ユニットを表すオブジェクト。</param>
        ''' <returns>FS ユニットの機種。</returns>
        Private Function GetUnitType(ByVal fsUnit As FSUnitDetails) As UnitTypes
            '機種区分を取得 (OSU/BSU/小容量 であるか調べるため)
            Return Me._settings.OutdoorSettings.GetOutdoorSetting(fsUnit.DrawOutdoorUnitNo).UnitType
        End Function
        ''' <summary>
        ''' すべてのパターンで適合する機種が存在するか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnitGroup">FS ユニットに連結している、接続部の集団を表すオブジェクト。</param>
        ''' <returns>適合する機種が存在するなら true、存在しないなら false。</returns>
        Private Function ExistsSelectable(ByVal unitType As UnitTypes, ByVal fsUnitGroup As FSUnitConnectedGroup) As Boolean
            ' Nothing means no candidate, so the current count and power are tested unchanged.
            Return Me.ExistsSelectable(unitType, fsUnitGroup, Nothing)
        End Function
        ''' <summary>
        ''' すべてのパターンで適合する機種が存在するか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnitGroup">FS ユニットに連結している、接続部の集団を表すオブジェクト。</param>
        ''' <param name="addTarget">追加する室内設定を表すオブジェクト。</param>
        ''' <returns>適合する機種が存在するなら true、存在しないなら false。</returns>
        Private Function ExistsSelectable(ByVal unitType As UnitTypes, ByVal fsUnitGroup As FSUnitConnectedGroup, ByVal addTarget As IndoorDetails) As Boolean
            'すべてのパターンで適合する機種が見つかっている場合は OK
            Dim count = If(addTarget Is Nothing, 0, 1) '追加する室内台数
            Dim power = If(addTarget IsNot Nothing, addTarget.MainPower, 0.0#) '追加する室内馬力数

            ' Example: 3 connected indoors totalling 5.0 plus a candidate of 1.5 asks for a model
            ' taking 4 indoors and 6.5.
            Return Me._equipment.GetFSModel(CInt(unitType), fsUnitGroup.Branch, fsUnitGroup.GetConnectedIndoorCount() + count, fsUnitGroup.GetTotalMainPower() + power) IsNot Nothing
        End Function
        ''' <summary>
        ''' FS ユニットに連結している室内台数が、連結可能な容量をオーバーしているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnitGroup">FS ユニットに連結している、接続部の集団を表すオブジェクト。</param>
        ''' <returns>容量をオーバーしている場合は true、適合する機種が存在する場合は false。</returns>
        Private Function TooManyConnectionCount(ByVal unitType As UnitTypes, ByVal fsUnitGroup As FSUnitConnectedGroup) As Boolean
            ' Only the indoor count is tested, ignoring power. Nothing back means no model for
            ' this branch count accepts that many indoors.
            Dim sameCount = Me._equipment.GetFSModelByConnectionCount(unitType, fsUnitGroup.Branch, fsUnitGroup.GetConnectedIndoorCount())

            Return sameCount Is Nothing
        End Function
        ''' <summary>
        ''' FS ユニットに連結している馬力が、連結可能な容量をオーバーしているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnitGroup">FS ユニットに連結している、接続部の集団を表すオブジェクト。</param>
        ''' <returns>容量をオーバーしている場合は true、適合する機種が存在する場合は false。</returns>
        Private Function ExceedGroupCapacity(ByVal unitType As UnitTypes, ByVal fsUnitGroup As FSUnitConnectedGroup) As Boolean
            ' Only the total main power is tested. Nothing back means no model for this branch
            ' count accepts that power.
            Dim sameCount = Me._equipment.GetFSModelByMainPower(unitType, fsUnitGroup.Branch, fsUnitGroup.GetTotalMainPower())

            Return sameCount Is Nothing
        End Function
        ''' <summary>
        ''' 指定された FS ユニットの馬力が分岐の制限をオーバーしているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnit">分岐の馬力を調べる FS ユニットを表すオブジェクト。</param>
        Private Function ExceedBranchCapacity(ByVal unitType As UnitTypes, ByVal fsUnit As FSUnitDetails) As Boolean
            ' Callers must pass a multi-port capable type and a multi-port unit, or this throws.
            If Not unitType.IsConnectableMultiPortFSUnit() Then Throw New InvalidOperationException("マルチポートに対応していない種別が指定されました。")
            If Not fsUnit.IsMultiPort Then Throw New InvalidOperationException("指定された設定はマルチポート FS ユニットではありません。")

            Dim manager = New AllowableManager()
            ' The limit applies to each branch on its own, not to the whole unit.
            Dim totalMainPowerLimit = manager.GetMainPowerMultiPortAutoConnecting(unitType)

            ' Branches are indexed 0 to Branch - 1. A Branch of 0 tests nothing and returns False.
            Return Enumerable.Range(0, fsUnit.Branch).Any(Function(index) fsUnit.GetBranchMainPower(index, Me._map) > totalMainPowerLimit)
        End Function
        ''' <summary>
        ''' 指定された FS ユニットで、追加する室内の馬力が分岐の制限をオーバーしているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnit">分岐の馬力を調べる FS ユニットを表すオブジェクト。</param>
        Private Function ExceedBranchCapacity(ByVal unitType As UnitTypes, ByVal indoor As IndoorDetails, ByVal fsUnit As FSUnitDetails, ByVal portIndex As Integer) As Boolean
            If Not unitType.IsConnectableMultiPortFSUnit() Then Throw New InvalidOperationException("マルチポートに対応していない種別が指定されました。")
            If Not fsUnit.IsMultiPort Then Throw New InvalidOperationException("指定された設定はマルチポート FS ユニットではありません。")

            Dim manager = New AllowableManager()
            Dim totalMainPowerLimit = manager.GetMainPowerMultiPortAutoConnecting(unitType)

            ' Strict greater-than: reaching the limit exactly still passes. With a limit of 4.0,
            ' 2.5 plus 1.5 is allowed and 2.5 plus 1.6 is not.
            Return fsUnit.GetBranchMainPower(portIndex, Me._map) + indoor.MainPower > totalMainPowerLimit
        End Function
        ''' <summary>
        ''' 指定された種別でマルチポート FS ユニットに別の室外から連結されている室内が含まれているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="fsUnit">分岐間室内連結を調べる FS ユニットを表すオブジェクト。</param>
        ''' <returns>別の室外から連結されている室内が含まれる場合は true、含まれていない場合は false。</returns>
        Private Function ConnectingCrossOverGroup(ByVal unitType As UnitTypes, ByVal fsUnit As FSUnitDetails) As Boolean
            Return Me.ConnectingCrossOverGroup(unitType, Nothing, fsUnit, -1)
        End Function
        ''' <summary>
        ''' 指定された種別でマルチポート FS ユニットに別の室外から連結されている室内が含まれているか調べます。
        ''' </summary>
        ''' <param name="unitType">機種区分を表す値。この値は r:Midarel.UnitTypes と対応しています。</param>
        ''' <param name="addIndoor">追加予定の室内設定。追加予定がない場合は null。</param>
        ''' <param name="fsUnit">分岐間室内連結を調べる FS ユニットを表すオブジェクト。</param>
        ''' <param name="portIndex">追加予定の室内をつなぐ分岐の番号。</param>
        ''' <returns>別の室外から連結されている室内が含まれる場合は true、含まれていない場合は false。</returns>
        Private Function ConnectingCrossOverGroup(ByVal unitType As UnitTypes, ByVal addIndoor As IndoorDetails, ByVal fsUnit As FSUnitDetails, ByVal portIndex As Integer) As Boolean
            If Not unitType.IsConnectableMultiPortFSUnit() Then Throw New InvalidOperationException("マルチポートに対応していない種別が指定されました。")
            If Not fsUnit.IsMultiPort Then Throw New InvalidOperationException("指定された設定はマルチポート FS ユニットではありません。")

            ' The candidate is wrapped as a one-element sequence so it is grouped together with
            ' the stored indoors.
            Dim addIndoors = If(addIndoor Is Nothing, Enumerable.Empty(Of IndoorDetails)(), New IndoorDetails() {addIndoor})

            ' Only indoors in a group (GroupType not None) on the same outdoor as this FS unit, or
            ' about to join it, are considered, bucketed by GroupNo.
            Dim crossOuterIndoor = Me._settings.ZoneSetting.GetIndoorList().Select(Function(child) New IndoorDetails(child, Me._settings, Me._equipment)) _
                                   .Concat(addIndoors) _
                                   .Where(Function(child) (child Is addIndoor OrElse child.DrawOutdoorUnitNo = fsUnit.DrawOutdoorUnitNo) AndAlso child.GroupType <> GroupTypes.None) _
                                   .GroupBy(Function(indoor) indoor.GroupNo)

            '同じ連続室内で異なる分岐の室内を連結している場合 True
            For Each listIndoor In crossOuterIndoor
                Dim indoors = listIndoor.ToArray()
                'FSユニットと分岐　※連結してなかったら除外
                Dim fsunits = indoors.Select(Function(indoor)
                                                 ' An indoor with no FS unit parent maps to (0, 0),
                                                 ' and the filter below drops it, so FS unit number 0
                                                 ' counts as having no parent. The indoor to be added
                                                 ' is not in the map yet and counts as under fsUnit.
                                                 Dim fs = If(indoor Is addIndoor, fsUnit, DirectCast(Me._map.GetParentTypeEquality(indoor, DataType.FSUnit), FSUnitDetails))
                                                 If fs IsNot Nothing Then
                                                     Return Tuple.Create(fs.No, fs.Branch)
                                                 End If
                                                 Return Tuple.Create(0, 0)
                                             End Function).Distinct().Where(Function(p) p.Item1 <> 0).ToArray()

                ' A group with no indoor under any FS unit cannot cross branches.
                If fsunits.Length = 0 Then Continue For

                ' Several distinct FS units in one group pass only when each has a Branch of 0 or
                ' 1. Any unit with more branches makes it a cross-over.
                If fsunits.Length > 1 Then
                    '異なるFSユニットが連結されている  同一分岐じゃなかったら警告
                    If fsunits.All(Function(fs) (fs.Item2 = 0 OrElse fs.Item2 = 1)) Then Continue For

                    Return True
                Else
                    'FSユニットの下にFSユニットが連結している
                    Dim childIndexes = indoors.Select(Function(indoor) If(indoor Is addIndoor, portIndex, Me._map.GetChildIndex(indoor, DataType.FSUnit)))
                    'FSユニットの数が1てことは別分岐に連結してる
                    If childIndexes.Where(Function(no) Not no = -1).Distinct().Count() > 1 Then
                        ' With a single FS unit, a child index of -1 means the indoor is not under
                        ' it. Indoors on more than one branch index make it a cross-over.
                        Return True
                    End If
                End If
            Next

            ' Also returned when this outdoor has no grouped indoors.
            Return False
        End Function
    End Class
End Namespace
