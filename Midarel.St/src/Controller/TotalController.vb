' Builds bills of quantities and per-system piping summaries from project settings and the
' equipment catalog. GetUnitList walks each selected outdoor system and its child units. It turns
' every unit into small TotalCollection pieces keyed by model and product category and merges
' them. It then appends central controllers, BMS devices and schedule timers, and sorts the
' result. The central controller pass must run before the schedule timer pass, because it fills
' the shared list of controller settings that the timer count reads. GetSystemList and
' GetSystemData wrap each outdoor setting in OutdoorDetails to report capacity, connected indoor
' units and pipe lengths by size, and GetSystemSummaryData folds every system's pipe lengths into
' one entity.
Option Strict On
Option Explicit On
Imports Midarel.St.Entity

Namespace Controller
    ''' <summary>
    ''' Holds the project settings and the equipment catalog, and each public method reads them at
    ''' call time, so results follow their current state.
    ''' </summary>
    Public Class TotalController
        ''' <summary>
        ''' Project input covering outdoor systems, the central controller setup and BMS types; only
        ''' the constructor assigns it.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings
        ''' <summary>
        ''' Catalog used to resolve controller models by type and to build unit details.
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity

        Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' An empty outdoorNoList means every outdoor system, otherwise only systems whose No is
        ''' listed. So GetUnitList(1, 3) counts systems 1 and 3, while the project-wide controllers,
        ''' BMS devices and timers are added whatever the filter.
        ''' </summary>
        Public Function GetUnitList(ParamArray outdoorNoList As Integer()) As TotalCollection
            Dim result As New TotalCollection
            ' Shared between the controller and timer passes: collects every controller setting
            ' whose schedule timer connection must be counted.
            Dim addedRemocon As New List(Of Midarel.Entity.ControllerSettingEntity)

            ' Numbers with no matching system are ignored, and repeated numbers do not repeat a
            ' system, since the Where tests each setting once.
            Dim outdoors As IEnumerable(Of Midarel.Entity.OutdoorSetting) = If(outdoorNoList.Length = 0, _settings.OutdoorSettings, From o As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings Where outdoorNoList.Contains(o.No))
            Dim map As New MapRepository(_settings, _equipment)
            ' Yields one sequence per outdoor system: its OutdoorDetails first, then the units
            ' MapRepository reports as its children, so each system is counted as a separate
            ' chunk.
            For Each child As IEnumerable(Of Midarel.St.Entity.IUnit) In (From unit As Midarel.St.Entity.IUnit In (From outdoor As Midarel.Entity.OutdoorSetting In outdoors _
                                                                                                            Select New OutdoorDetails(outdoor, _settings, _equipment)) _
                                                                       Select New IUnit() {unit}.Concat(map.GetChildren(unit)))
                ' Each system's counts are built apart and folded into the running total here
                ' through Merge.
                result.Merge(GetChildUnitList(child))
            Next

            ' Must come before GetScheduleTimerList, because it appends the compliant, central and
            ' on/off controller settings to addedRemocon.
            result.AddRange(GetCentralControllerList(addedRemocon))
            result.AddRange(GetBmsUnitList())
            ' BMS system settings join the list after the BMS pass, so their schedule timer
            ' connections are counted too.
            addedRemocon.AddRange(_settings.CentralControllerSetting.BmsSystemSettings)

            result.AddRange(GetScheduleTimerList(addedRemocon))

            result.Sort()
            Return result
        End Function

        ''' <summary>
        ''' Routes each unit by UnitDataType to the matching counter, and an indoor unit feeds four
        ''' counters (unit, remote controllers, PMV, accessories). Dummy units and any type not
        ''' listed add nothing.
        ''' </summary>
        Private Function GetChildUnitList(units As IEnumerable(Of Midarel.St.Entity.IUnit)) As TotalCollection
            Dim result As New TotalCollection

            For Each child As Midarel.St.Entity.IUnit In units
                If child.UnitDataType <> DataType.Dummy Then
                    Select Case child.UnitDataType
                        Case DataType.Outdoor
                            result.Merge(GetOutdoorUnitList(child))
                        Case DataType.Indoor
                            result.Merge(GetIndoorUnitList(child))
                            result.Merge(GetRemoteControllerList(child))
                            result.Merge(GetPmvList(child))
                            result.Merge(GetAccessoryList(child))
                        Case DataType.Joint
                            result.Merge(GetJointUnitList(child))
                        Case DataType.FSUnit
                            result.Merge(GetFsUnitList(child))
                    End Select
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Counts one outdoor unit by type and capacity, plus the T-shape joints its combination
        ''' needs.
        ''' </summary>
        Private Function GetOutdoorUnitList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim outdoor As OutdoorDetails = DirectCast(unit, OutdoorDetails)
            ' The key joins the numeric unit type and the capacity number. For example, UnitType 3
            ' with CapacityNo 12 gives "3_12", so same-capacity units of different types stay
            ' separate.
            Dim key As String = String.Format("{0}_{1}", Convert.ToInt32(outdoor.UnitType), outdoor.CapacityNo)
            Dim total As TotalEntity = Nothing
            ' The result is created empty in this call, so the increment branch only applies when
            ' a key recurs within it; combining across units happens in the callers' Merge.
            If result.TryGetEntity(key, ProductCategory.Outdoor, total) Then
                total.Quantity += 1
            Else
                total = New TotalEntity(key, ProductCategory.Outdoor)
                total.Quantity = 1
                total.ModelName = outdoor.CapacityName
                result.Add(total)
            End If

            ' A combination of n outdoor units uses n-1 T-shapes. With 3 units the loop runs i = 1
            ' and 2 and reads TShapeModel(0) and TShapeModel(1), both keyed by joint number so
            ' identical models share a row.
            If outdoor.Combination.Count >= 2 Then
                For i As Integer = 1 To outdoor.Combination.Count - 1
                    Dim tshape As Midarel.Entity.JointModel = outdoor.TShapeModel(i - 1)
                    Dim tName As String = tshape.No.ToString()
                    total = Nothing
                    If result.TryGetEntity(tName, ProductCategory.TShape, total) Then
                        total.Quantity += 1
                    Else
                        total = New TotalEntity(tName, ProductCategory.TShape)
                        total.ModelName = tshape.Name
                        total.Quantity = 1
                        result.Add(total)
                    End If
                Next

            End If

            Return result
        End Function

        Private Function GetIndoorUnitList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            ' DirectCast throws if the unit is not IndoorDetails, so only that type may report
            ' UnitDataType Indoor.
            Dim indoor As IndoorDetails = DirectCast(unit, IndoorDetails)
            Dim key As String = String.Format("{0}_{1}", Convert.ToInt32(indoor.ModelType), indoor.CapacityNo)
            Dim total As TotalEntity = Nothing
            If result.TryGetEntity(key, ProductCategory.Indoor, total) Then
                total.Quantity += 1
            Else
                total = New TotalEntity(key, ProductCategory.Indoor)
                total.Quantity = 1
                total.ModelName = indoor.CapacityName
                result.Add(total)
            End If

            Return result
        End Function

        Private Function GetRemoteControllerList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim indoor As IndoorDetails = DirectCast(unit, IndoorDetails)
            ' Follower units in a group add no remote controllers; only other group types are
            ' counted.
            If indoor.GroupType = GroupTypes.Followor Then Return result

            ' Each of the two remote controller slots is counted when its name is filled. The key
            ' is the slot's model number, so two slots holding the same model give one row with
            ' quantity 2.
            If Not String.IsNullOrEmpty(indoor.RemoteControl1Name) Then
                Dim total As TotalEntity = Nothing
                If result.TryGetEntity(indoor.RemoteControl1No.ToString(), ProductCategory.Remocon, total) Then
                    total.Quantity += 1
                Else
                    total = New TotalEntity(indoor.RemoteControl1No.ToString(), ProductCategory.Remocon)
                    total.Quantity = 1
                    total.ModelName = indoor.RemoteControl1Name
                    result.Add(total)
                End If
            End If

            If Not String.IsNullOrEmpty(indoor.RemoteControl2Name) Then
                Dim total As TotalEntity = Nothing
                If result.TryGetEntity(indoor.RemoteControl2No.ToString(), ProductCategory.Remocon, total) Then
                    total.Quantity += 1
                Else
                    total = New TotalEntity(indoor.RemoteControl2No.ToString(), ProductCategory.Remocon)
                    total.Quantity = 1
                    total.ModelName = indoor.RemoteControl2Name
                    result.Add(total)
                End If
            End If

            Return result
        End Function

        Private Function GetPmvList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim indoor As IndoorDetails = DirectCast(unit, IndoorDetails)
            ' PmvName serves as both key and model name, and units without a PMV add nothing.
            If indoor.IsPmv Then
                Dim key As String = indoor.PmvName
                Dim total As TotalEntity = Nothing
                If result.TryGetEntity(key, ProductCategory.Pmv, total) Then
                    total.Quantity += 1
                Else
                    total = New TotalEntity(key, ProductCategory.Pmv)
                    total.Quantity = 1
                    total.ModelName = indoor.PmvName
                    result.Add(total)
                End If
            End If

            Return result
        End Function

        Private Function GetAccessoryList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim indoor As IndoorDetails = DirectCast(unit, IndoorDetails)
            ' Accessory values that are empty or "0" are skipped. The value string is both key and
            ' model name, so a repeated accessory on one unit raises that row's quantity.
            For Each acc As Midarel.Entity.KeyValueEntity In indoor.Accessories.Where(Function(kv As Midarel.Entity.KeyValueEntity) Not String.IsNullOrEmpty(kv.Value) AndAlso kv.Value <> "0")
                Dim total As TotalEntity = Nothing
                If result.TryGetEntity(acc.Value, ProductCategory.Optionals, total) Then
                    total.Quantity += 1
                Else
                    total = New TotalEntity(acc.Value, ProductCategory.Optionals)
                    total.Quantity = 1
                    total.ModelName = acc.Value
                    result.Add(total)
                End If
            Next

            Return result
        End Function

        Private Function GetJointUnitList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim joint As JointDetails = DirectCast(unit, JointDetails)
            Dim key As String = joint.CapacityNo.ToString()
            Dim total As TotalEntity = Nothing
            ' Both categories are checked because the category depends on Branch, which the key
            ' does not include.
            If result.TryGetEntity(key, ProductCategory.Joint, total) OrElse result.TryGetEntity(key, ProductCategory.Header, total) Then
                total.Quantity += 1
            Else
                ' Joints with Branch 2 are Y-joints; the others are headers.
                total = New TotalEntity(key, If(joint.Branch = 2, ProductCategory.Joint, ProductCategory.Header))
                total.Quantity = 1
                total.ModelName = joint.CapacityName
                result.Add(total)
            End If

            Return result
        End Function

        Private Function GetFsUnitList(unit As IUnit) As TotalCollection
            Dim result As New TotalCollection

            Dim fs As FSUnitDetails = DirectCast(unit, FSUnitDetails)
            Dim key As String = fs.CapacityNo.ToString()
            Dim total As TotalEntity = Nothing
            If result.TryGetEntity(key, ProductCategory.FSunit, total) Then
                total.Quantity += 1
            Else
                total = New TotalEntity(key, ProductCategory.FSunit)
                total.Quantity = 1
                total.ModelName = fs.CapacityName
                result.Add(total)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Lists BMS hardware and software for every configured BMS type by asking
        ''' SystemModelSelector for the minimum configuration of each device type.
        ''' </summary>
        Private Function GetBmsUnitList() As TotalCollection
            Dim result As New TotalCollection
            Dim central As Midarel.Entity.CentralControllerEntity = _settings.CentralControllerSetting
            Dim selector As New Selector.SystemModelSelector(_settings, _equipment)

            ' BMS entries whose System is -1 are left out.
            For Each bms As BmsType In central.GetAllBmsType().Where(Function(x) x.System <> -1)
                ' Every DeviceType value is tried, and a device type for which the selector
                ' returns no named model adds nothing.
                For Each device As DeviceType In [Enum].GetValues(GetType(DeviceType))
                    Dim models As List(Of Midarel.Entity.SystemModel) = selector.SelectMinimumConfiguration(bms, device).ToList()
                    For Each bmsModel As Midarel.Entity.SystemModel In models.Where(Function(model As Midarel.Entity.SystemModel) model IsNot Nothing AndAlso Not String.IsNullOrEmpty(model.ModelName))
                        ' The key uses the model's own DeviceType: DeviceType value 2 with model
                        ' "X" gives "2_X", so equal names under different device types stay apart.
                        Dim key As String = Convert.ToInt32(bmsModel.DeviceType).ToString() & "_" & bmsModel.ModelName

                        Select Case device
                            Case DeviceType.RelayInterface
                                ' Relay interfaces are skipped for the three interface system
                                ' types. For the rest, one is counted per wiring system name, and
                                ' each further BMS type selecting the same model adds that many
                                ' again.
                                If bms.System <> SystemTypes.mini_G10_InterFace AndAlso _
                                   bms.System <> SystemTypes.mini_G20_InterFace AndAlso _
                                   bms.System <> SystemTypes.small_InterFace Then
                                    Dim quantity As Integer = _settings.OutdoorSettings.GetWiringSystemNames().Count()
                                    Dim ent As TotalEntity = Nothing
                                    If result.TryGetEntity(key, ProductCategory.Bms, ent) Then
                                        ent.Quantity += quantity
                                    Else
                                        ent = New TotalEntity(key, ProductCategory.Bms)
                                        ent.Quantity = quantity
                                        ent.ModelName = bmsModel.ModelName
                                        result.Add(ent)
                                    End If
                                End If
                            ' Software is listed once per key with quantity 1, however many BMS
                            ' types select it, and goes under the Software category.
                            Case DeviceType.Software
                                Dim ent As TotalEntity = Nothing
                                If Not result.TryGetEntity(key, ProductCategory.Software, ent) Then
                                    ent = New TotalEntity(key, ProductCategory.Software)
                                    ent.Quantity = 1
                                    ent.ModelName = bmsModel.ModelName
                                    result.Add(ent)
                                End If
                            ' Central controllers add 1 for each selection that returns them.
                            Case DeviceType.CentralController
                                Dim ent As TotalEntity = Nothing
                                If result.TryGetEntity(key, ProductCategory.Bms, ent) Then
                                    ent.Quantity += 1
                                Else
                                    ent = New TotalEntity(key, ProductCategory.Bms)
                                    ent.Quantity = 1
                                    ent.ModelName = bmsModel.ModelName
                                    result.Add(ent)
                                End If
                            Case Else
                                ' Quantity is the number of selected models for touch-screen
                                ' series headers and 1 otherwise. Only the first occurrence of a
                                ' key is recorded, so a later BMS type selecting the same model
                                ' leaves it unchanged. For example, three header models of one
                                ' name under a touch-screen system give a single row with quantity
                                ' 3.
                                Dim quantity As Integer = If(CanSelectMinimumConfiguration(bms, device), models.Count, 1)

                                Dim ent As TotalEntity = Nothing
                                If Not result.TryGetEntity(key, ProductCategory.Bms, ent) Then
                                    ent = New TotalEntity(key, ProductCategory.Bms)
                                    ent.Quantity = quantity
                                    ent.ModelName = bmsModel.ModelName
                                    result.Add(ent)
                                End If
                        End Select
                    Next
                Next
            Next

            Return result
        End Function

        ''' <summary>
        ''' True only for a touch-screen series system paired with the Header device, the one case
        ''' whose quantity follows the number of selected models.
        ''' </summary>
        Private Function CanSelectMinimumConfiguration(bmsType As BmsType, device As DeviceType) As Boolean
            Return bmsType.System.IsTouchScreenSeries() AndAlso device = DeviceType.Header
        End Function

        ''' <summary>
        ''' Adds one row per controller type with a nonzero count and uses that count directly as
        ''' the quantity. As a side effect it appends that type's settings to addedRemocon, which
        ''' the timer pass depends on.
        ''' </summary>
        Private Function GetCentralControllerList(addedRemocon As List(Of Midarel.Entity.ControllerSettingEntity)) As TotalCollection
            Dim result As New TotalCollection
            Dim central As Midarel.Entity.CentralControllerEntity = _settings.CentralControllerSetting

            Dim controllerSettings = _
                {New With {.Type = ControllerType.Compliant, .Count = central.CompliantCount, .Settings = central.CompliantSettings}, _
                 New With {.Type = ControllerType.Central, .Count = central.CentralCount, .Settings = central.CentralSettings}, _
                 New With {.Type = ControllerType.OnOff, .Count = central.OnOffCount, .Settings = central.OnOffSettings}}
            For Each kv In controllerSettings.Where(Function(r) r.Count <> 0)
                ' The enum's integer value selects the catalog model, and the model number becomes
                ' the key.
                Dim model As Midarel.Entity.ControllerModel = _equipment.GetControllerModel(CInt(kv.Type))
                Dim key As String = model.No.ToString()
                Dim total As New TotalEntity(key, ProductCategory.Controller)
                total.Quantity = kv.Count
                total.ModelName = model.Name
                result.Add(total)
                addedRemocon.AddRange(kv.Settings)
            Next

            Return result
        End Function

        ''' <summary>
        ''' Every setting in addedRemocon with ConnectedScheduleTimer adds 1 to a single schedule
        ''' timer row, so two connected controllers give quantity 2. With none connected, the
        ''' collection stays empty.
        ''' </summary>
        Private Function GetScheduleTimerList(addedRemocon As List(Of Midarel.Entity.ControllerSettingEntity)) As TotalCollection
            Dim result As New TotalCollection
            For Each controller As Midarel.Entity.ControllerSettingEntity In addedRemocon
                If controller.ConnectedScheduleTimer Then
                    Dim model As Midarel.Entity.ControllerModel = _equipment.GetControllerModel(CInt(ControllerType.ScheduleTimer))
                    Dim key As String = model.No.ToString()
                    Dim total As TotalEntity = Nothing
                    If result.TryGetEntity(key, ProductCategory.Controller, total) Then
                        total.Quantity += 1
                    Else
                        total = New TotalEntity(key, ProductCategory.Controller)
                        total.Quantity = 1
                        total.ModelName = model.Name
                        result.Add(total)
                    End If
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Copies the outdoor settings into a new collection before sorting, so the report follows
        ''' that collection's sort order while _settings.OutdoorSettings keeps its own order.
        ''' </summary>
        Public Function GetSystemList() As SystemListCollection
            Dim outdoors As New Midarel.Entity.OutdoorSettingCollection()
            outdoors.AddRange(_settings.OutdoorSettings.ToArray())
            outdoors.Sort()

            Return GetSystemList(outdoors)
        End Function

        ''' <summary>
        ''' Keeps the order of the given sequence, producing one SystemListEntity per outdoor
        ''' setting.
        ''' </summary>
        Public Function GetSystemList(collection As IEnumerable(Of Midarel.Entity.OutdoorSetting)) As SystemListCollection
            Dim ret As New SystemListCollection
            For Each outdoor As Midarel.Entity.OutdoorSetting In collection
                ret.Add(GetSystemData(outdoor))
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Builds one system's summary from OutdoorDetails, then adds gas, liquid and discharge
        ''' pipe lengths by size. The listed pipes come first, then, except for FS units, the links
        ''' between combined outdoor units.
        ''' </summary>
        Public Function GetSystemData(outdoor As Midarel.Entity.OutdoorSetting) As SystemListEntity
            Dim detail As New OutdoorDetails(outdoor, _settings, _equipment)
            Dim data As New SystemListEntity With _
            { _
                .No = detail.No, _
                .RefrigerantCycleName = detail.Name, _
                .CapacityName = detail.CapacityName, _
                .HorsePower = detail.HorsePower, _
                .OutdoorQuantity = detail.Combination.Count, _
                .IndoorQuantity = detail.ConnectedIndoorNo.Count, _
                .ConnectedRateParcent = detail.ConnectedRatePercent, _
                .AdditionalRefrigerant = detail.AdditionalRefrigerant _
            }

            For i As Integer = 0 To detail.GasPipe.Count - 1
                data.AddGasPipeLength(detail.GasPipe(i).Size, detail.GasPipe(i).Length)
            Next

            For i As Integer = 0 To detail.LiquidPipe.Count - 1
                data.AddLiquidPipeLength(detail.LiquidPipe(i).Size, detail.LiquidPipe(i).Length)
            Next

            For i As Integer = 0 To detail.DischargePipe.Count - 1
                data.AddDischargePipeLength(detail.DischargePipe(i).Size, detail.DischargePipe(i).Length)
            Next

            ' FS unit systems stop after the listed pipes and skip the outdoor connection sections
            ' below.
            If detail.UnitType = UnitTypes.FSUnit Then
                Return data
            End If

            If detail.Combination.Count > 0 Then
                ' Each extra outdoor unit adds its connection sections: i = 1 adds La and Lb, i =
                ' 2 adds Lc and TShape LA, and i = 3 adds Ld and TShape LB. Each section's actual
                ' length is added against its gas, liquid and discharge sizes. A single unit adds
                ' none, and values of i above 3 match no case.
                For i As Integer = 1 To detail.Combination.Count - 1
                    Select Case i
                        Case 1
                            data.AddGasPipeLength(detail.OutdoorLaGasPipe, detail.OutdoorLa.Actual)
                            data.AddLiquidPipeLength(detail.OutdoorLaLiquidPipe, detail.OutdoorLa.Actual)
                            data.AddDischargePipeLength(detail.OutdoorLaDischargePipe, detail.OutdoorLa.Actual)
                            data.AddGasPipeLength(detail.OutdoorLbGasPipe, detail.OutdoorLb.Actual)
                            data.AddLiquidPipeLength(detail.OutdoorLbLiquidPipe, detail.OutdoorLb.Actual)
                            data.AddDischargePipeLength(detail.OutdoorLbDischargePipe, detail.OutdoorLb.Actual)
                        Case 2
                            data.AddGasPipeLength(detail.OutdoorLcGasPipe, detail.OutdoorLc.Actual)
                            data.AddLiquidPipeLength(detail.OutdoorLcLiquidPipe, detail.OutdoorLc.Actual)
                            data.AddDischargePipeLength(detail.OutdoorLcDischargePipe, detail.OutdoorLc.Actual)
                            data.AddGasPipeLength(detail.TShapeLAGasPipe, detail.TShapeLA.Actual)
                            data.AddLiquidPipeLength(detail.TShapeLALiquidPipe, detail.TShapeLA.Actual)
                            data.AddDischargePipeLength(detail.TShapeLADischargePipe, detail.TShapeLA.Actual)
                        Case 3
                            data.AddGasPipeLength(detail.OutdoorLdGasPipe, detail.OutdoorLd.Actual)
                            data.AddLiquidPipeLength(detail.OutdoorLdLiquidPipe, detail.OutdoorLd.Actual)
                            data.AddDischargePipeLength(detail.OutdoorLdDischargePipe, detail.OutdoorLd.Actual)
                            data.AddGasPipeLength(detail.TShapeLBGasPipe, detail.TShapeLB.Actual)
                            data.AddLiquidPipeLength(detail.TShapeLBLiquidPipe, detail.TShapeLB.Actual)
                            data.AddDischargePipeLength(detail.TShapeLBDischargePipe, detail.TShapeLB.Actual)
                    End Select
                Next
            End If

            Return data
        End Function

        ''' <summary>
        ''' Feeds every system from the sorted GetSystemList, size by size, through the same Add
        ''' methods into one entity, so SystemListEntity decides how repeated sizes combine.
        ''' </summary>
        Public Function GetSystemSummaryData() As SystemListEntity
            Dim result As New SystemListEntity
            For Each sys As SystemListEntity In GetSystemList()
                ' Only the sizes present in each system's Pipes are visited, and all three lengths
                ' are read for each size.
                For Each d As Double In sys.Pipes.Sizes
                    result.AddGasPipeLength(d, sys.Pipes(d).Gas)
                    result.AddLiquidPipeLength(d, sys.Pipes(d).Liquid)
                    result.AddDischargePipeLength(d, sys.Pipes(d).Discharge)
                Next
            Next
            Return result
        End Function
    End Class
End Namespace
