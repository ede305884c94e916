Imports Midarel.Entity
Imports Midarel.St
Imports Midarel.St.Calculater
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Manager
Imports StEntity = Midarel.St.Entity

Public Class StCalculaterTests

    Private Const StandardType As Integer = UnitTypes.Standard

    ' A 10 HP and a 6 HP outdoor capacity, and one indoor model with 2.5 HP and 3.0 HP capacities.
    Private Shared Function CreateEquipment() As EquipmentEntity
        Dim equipment As New EquipmentEntity With {.Frequency = 50, .Customer = "Europe"}
        Dim outdoor As New OutdoorModel With {.No = StandardType, .Name = "Standard"}
        outdoor.Capacity.Add(New OutdoorCapacity With {.No = 1, .Name = "OU-280", .UnitType = UnitTypes.Standard, .HorsePower = 10})
        outdoor.Capacity.Add(New OutdoorCapacity With {.No = 2, .Name = "OU-160", .UnitType = UnitTypes.Standard, .HorsePower = 6})
        equipment.Outdoor.Add(outdoor)
        Dim indoor As New IndoorModel With {.No = 1, .Name = "Cassette"}
        indoor.Capacity.Add(New IndoorCapacity With {.No = 1, .Name = "IU-71", .UnitType = UnitTypes.Standard, .HorsePower = 2.5})
        indoor.Capacity.Add(New IndoorCapacity With {.No = 2, .Name = "IU-80", .UnitType = UnitTypes.Standard, .HorsePower = 3.0})
        equipment.Indoor.Add(indoor)
        Return equipment
    End Function

    ' One outdoor unit (capacity 1) and the given indoor capacities, all connected to it.
    Private Shared Function CreateSettings(ParamArray indoorCapacities() As Integer) As Settings
        Dim settings As New Settings With {.Frequency = 50, .Customer = "Europe"}
        Dim outdoor As New OutdoorSetting With {.No = 1, .UnitType = UnitTypes.Standard, .CapacityNo = 1}
        settings.OutdoorSettings.Add(outdoor)
        For Each capacityNo As Integer In indoorCapacities
            Dim indoor As New IndoorSetting With {.ModelID = settings.ZoneSetting.GetNewUnitNo(), .ModelType = 1, .CapacityNo = capacityNo, .OutdoorUnitNo = 1}
            settings.ZoneSetting.Add(indoor)
            outdoor.ConnectedIndoor.Add(indoor.ModelID)
        Next
        Return settings
    End Function

    <Fact>
    Public Sub ConnectedRateIsIndoorHorsepowerOverOutdoorHorsepower()
        Dim settings As Settings = CreateSettings(1, 2)
        Dim outdoor As New StEntity.OutdoorDetails(settings.OutdoorSettings(0), settings, CreateEquipment())

        ' 2.5 HP + 3.0 HP on a 10 HP outdoor unit.
        Assert.Equal(10.0, outdoor.HorsePower)
        Assert.Equal(55, outdoor.ConnectedRate)
        ' An unknown capacity counts as "not selected", and the rate is 0 rather than a division by 0.
        outdoor.CapacityNo = 99
        Assert.Equal(0, outdoor.ConnectedRate)
    End Sub

    <Fact>
    Public Sub MainPipeSizeFollowsTheOutdoorHorsepower()
        Dim unit As New StEntity.UnitEntity With {.No = StandardType, .Name = "Standard"}
        unit.MainPipe.Add(New StEntity.PipeEntity With {.MinHorsePower = 0, .MaxHorsePower = 8, .Gas = 19.05, .Liquid = 9.52})
        unit.MainPipe.Add(New StEntity.PipeEntity With {.MinHorsePower = 8, .MaxHorsePower = 14, .Gas = 22.22, .Liquid = 12.7})
        Dim units As New StEntity.UnitCollection
        units.Add(unit)
        Dim manager As New UnitManager(units)
        Dim settings As Settings = CreateSettings()
        Dim equipment As EquipmentEntity = CreateEquipment()

        Dim large As New StEntity.OutdoorDetails(settings.OutdoorSettings(0), settings, equipment, manager)
        Assert.Equal(22.22, large.MainGasPipe)
        Assert.Equal(12.7, large.MainLiquidPipe)

        ' The 6 HP capacity falls in the first range; a unit type with no table gives 0.
        large.CapacityNo = 2
        Assert.Equal(19.05, large.MainGasPipe)
        Assert.Equal(0.0, manager.GetMainGasPipe(UnitTypes.Flex, 6))
    End Sub

    <Fact>
    Public Sub ConnectingCheckRollsBackATrialButKeepsAnAcceptedChange()
        Dim settings As Settings = CreateSettings()
        settings.ZoneSetting.Add(New IndoorSetting With {.ModelID = 1, .ModelType = 1, .CapacityNo = 1})
        ' The undo puts back copies of the units, so the change looks the indoor unit up each time.
        Dim connect As Func(Of Boolean) = Function()
                                              settings.ZoneSetting.GetIndoorSetting(1).OutdoorUnitNo = 1
                                              settings.OutdoorSettings(0).ConnectedIndoor.Add(1)
                                              Return True
                                          End Function

        ' Check is a trial run: the connection is undone afterwards.
        Call New ConnectingChecker(settings, Nothing, connect, Function() True, Nothing).Check()
        Assert.Empty(settings.OutdoorSettings(0).ConnectedIndoor)
        Assert.Equal(0, settings.ZoneSetting.GetIndoorSetting(1).OutdoorUnitNo)

        ' CheckAndUpdate keeps a change that passes, and the one-indoor rule then reports it.
        Assert.True(New ConnectingChecker(settings, Nothing, connect, Function() True, Nothing).CheckAndUpdate())
        Assert.Equal({1}, settings.OutdoorSettings(0).ConnectedIndoor.ToArray())
        Dim outdoor As New StEntity.OutdoorDetails(settings.OutdoorSettings(0), settings, CreateEquipment())
        Assert.Equal(ConnectedQuantityResult.OnlyOne, New ConnectedQuantityRule().Result(outdoor))
    End Sub

    <Fact>
    Public Sub TwoFunctionConnectingCheckAnswersTheSuccessWhenTheRulesPass()
        ' The settings already hold the change, as the Setting dialog's clone does.
        Assert.True(New ConnectingChecker(CreateSettings(), Nothing, Function() True, Function() False).CheckAndUpdate())
    End Sub

    <Fact>
    Public Sub CapacityRateSpecCheckJudgesBothBounds()
        Dim checker As New SpecChecker()

        Dim within As StEntity.ResultEntity = checker.OutdoorCapacityRate(120, 110, 50, 130)
        Assert.Equal(CInt(CheckResult.OK), within.ValueResult)
        Assert.Equal(CInt(DeterminateItem.None), within.Determinated)

        ' Over the maximum (including HWM) or under the minimum (excluding HWM) is out of range.
        Dim over As StEntity.ResultEntity = checker.OutdoorCapacityRate(135, 120, 50, 130)
        Assert.Equal(CInt(CheckResult.NG), over.ValueResult)
        Assert.Equal(CInt(DeterminateItem.OutofRange), over.Determinated)
        Assert.Equal(CInt(CheckResult.NG), checker.OutdoorCapacityRate(125, 45, 50, 130).ValueResult)
    End Sub

End Class
