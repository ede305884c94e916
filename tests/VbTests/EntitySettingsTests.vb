Imports System.IO
Imports Midarel.Entity
Imports Midarel.St.Manager

Public Class EntitySettingsTests

    ' A project with outdoor unit 1 (two indoor units) and outdoor unit 2 (one indoor unit in a sub-zone).
    Private Shared Function CreateSettings() As Settings
        Dim settings As New Settings With {.Frequency = 50, .Customer = "Europe"}
        settings.SystemSetting.PropertyName = "Office"
        settings.SystemSetting.CoolingTemperature = 35D
        ' Each outdoor number comes from GetNewUnitNo before that unit is added. The numbers come
        ' out as 1 and 2, which the first test asserts.
        For Each no As Integer In {1, 2}
            Dim outdoor As New OutdoorSetting With {.No = settings.OutdoorSettings.GetNewUnitNo(), .UnitName = "OU-" & no, .WiringSystem = "L1"}
            settings.OutdoorSettings.Add(outdoor)
        Next
        ' The list {1, 1} wires both indoor units, ModelIDs 1 and 2, to outdoor 1. Each ID is also
        ' added to that outdoor unit's ConnectedIndoor, so the link is recorded on both sides.
        For Each outdoorNo As Integer In {1, 1}
            Dim indoor As New IndoorSetting With {.ModelID = settings.ZoneSetting.GetNewUnitNo(), .OutdoorUnitNo = outdoorNo, .CoolingDry = 27}
            indoor.Accessories.Add(New KeyValueEntity("CeilingPanel", "PNL-1"))
            settings.ZoneSetting.Add(indoor)
            settings.OutdoorSettings.GetOutdoorSetting(outdoorNo).ConnectedIndoor.Add(indoor.ModelID)
        Next
        Dim room As New ZoneEntity
        ' Taking the number from ZoneSetting, not from the sub-zone, makes this unit ModelID 3,
        ' following on from the top-level units.
        room.Add(New IndoorSetting With {.ModelID = settings.ZoneSetting.GetNewUnitNo(), .OutdoorUnitNo = 2})
        settings.ZoneSetting.Add(room)
        ' This joint is drawn under outdoor 1, so removing outdoor 1 later must also remove it.
        settings.JointSettings.Add(New JointSetting With {.No = settings.JointSettings.GetNewUnitNo(), .DrawOutdoorUnitNo = 1})
        Dim controller As New ControllerSettingEntity(1)
        ' The controller lists system No 2 on line L1. That makes it the controller found for
        ' outdoor 2 and not for outdoor 1.
        controller.ConnectSystemCollection.Add(New ConnectSystemEntity With {.No = 2, .SystemName = "OU-2", .LineName = "L1"})
        settings.CentralControllerSetting.CentralSettings.Add(controller)
        Return settings
    End Function

    <Fact>
    Public Sub UnitsAreFoundAndNumberedAcrossZones()
        Dim settings As Settings = CreateSettings()

        Assert.Equal({1, 2}, settings.OutdoorSettings.Select(Function(o) o.No).ToArray())
        Assert.Null(settings.OutdoorSettings.GetOutdoorSetting(3))
        ' Indoor numbers run on through sub-zones; only a recursive list includes them.
        Assert.Equal(3, settings.ZoneSetting.GetIndoorSetting(3).ModelID)
        Assert.Equal(2, settings.ZoneSetting.GetIndoorList().Count)
        Assert.Equal(3, settings.ZoneSetting.GetIndoorList(True).Count)
        ' The next indoor number is 4, so the sub-zone unit's ID 3 is counted. With one joint
        ' present, the next joint number asserted is 10001.
        Assert.Equal(4, settings.ZoneSetting.GetNewUnitNo())
        Assert.Equal(10001, settings.JointSettings.GetNewUnitNo())
        Assert.Equal("PNL-1", settings.ZoneSetting.GetIndoorSetting(1).Accessories.GetKeyValueEntity("CeilingPanel").Value)
        ' A key that is not present gives Nothing rather than an error.
        Assert.Null(settings.ZoneSetting.GetIndoorSetting(1).Accessories.GetKeyValueEntity("Other"))
    End Sub

    <Fact>
    Public Sub RemovingAnOutdoorUnitRemovesWhatIsConnectedToIt()
        Dim settings As Settings = CreateSettings()
        Dim central As ControllerSettingCollection = settings.CentralControllerSetting.CentralSettings
        ' Assert.Same shows that the lookup returns the stored controller instance itself, not a
        ' copy.
        Assert.Same(central(0), central.GetOutdoorConnectedEntity(2))
        Assert.Null(central.GetOutdoorConnectedEntity(1))

        ' Unit 3 is wired to outdoor 2, so without this line RemoveByOutdoorNo(1) would leave it
        ' in place. Matching on DrawOutdoorUnitNo is what removes it.
        settings.ZoneSetting.GetIndoorSetting(3).DrawOutdoorUnitNo = 1
        settings.ZoneSetting.RemoveByOutdoorNo(1)
        settings.JointSettings.RemoveByOutdoorNo(1)

        ' Units wired to outdoor 1 or drawn under it go, in sub-zones too.
        Assert.Empty(settings.ZoneSetting.GetIndoorList(True))
        Assert.Empty(settings.JointSettings)
    End Sub

    <Fact>
    Public Sub CloneSharesNoUnitWithTheOriginal()
        Dim settings As Settings = CreateSettings()
        Dim clone As Settings = settings.Clone()

        ' Each change below reaches a different level of the clone: an outdoor unit's list, a unit
        ' in a sub-zone, an accessory, a controller's systems and the condition reference. The
        ' checks that follow then confirm the original is unchanged at every level.
        clone.OutdoorSettings(0).ConnectedIndoor.Clear()
        clone.ZoneSetting.GetIndoorSetting(3).OutdoorUnitNo = 9
        clone.ZoneSetting.GetIndoorSetting(1).Accessories(0).Value = "changed"
        clone.CentralControllerSetting.CentralSettings(0).ConnectSystemCollection.Clear()
        clone.Condition = Nothing

        Assert.Equal({1, 2}, settings.OutdoorSettings(0).ConnectedIndoor.ToArray())
        Assert.Equal(2, settings.ZoneSetting.GetIndoorSetting(3).OutdoorUnitNo)
        Assert.Equal("PNL-1", settings.ZoneSetting.GetIndoorSetting(1).Accessories(0).Value)
        Assert.True(settings.CentralControllerSetting.CentralSettings(0).IsConnected(2))
        Assert.NotNull(settings.Condition)
    End Sub

    <Fact>
    Public Sub ProjectFileRoundTripKeepsUnitsAndConnections()
        ' The Finally block deletes the temporary project file whether or not the write, the read
        ' or an assertion fails.
        Dim path As String = IO.Path.GetTempFileName()
        Try
            Dim manager As New SettingManager
            manager.Write(path, CreateSettings(), False)
            Dim read As Settings = manager.Read(path)

            Assert.Equal("Office", read.SystemSetting.PropertyName)
            Assert.Equal(35D, read.SystemSetting.CoolingTemperature)
            ' HeatingTemperature was never set, and it still reads back as Nothing, so the empty
            ' value survives the file round trip.
            Assert.Null(read.SystemSetting.HeatingTemperature)
            Assert.Equal({1, 2}, read.OutdoorSettings.GetOutdoorSetting(1).ConnectedIndoor.ToArray())
            Assert.Equal(27.0, read.ZoneSetting.GetIndoorSetting(2).CoolingDry)
            ' The sub-zone unit comes back with outdoor 2, so nested zones are written and read
            ' along with the top-level units.
            Assert.Equal(2, read.ZoneSetting.GetIndoorSetting(3).OutdoorUnitNo)
            Assert.Equal("PNL-1", read.ZoneSetting.GetIndoorSetting(1).Accessories.GetKeyValueEntity("CeilingPanel").Value)
            Assert.Equal("L1", read.CentralControllerSetting.CentralSettings.GetOutdoorConnectedEntity(2).ConnectSystemCollection(0).LineName)
            Assert.Single(read.JointSettings)
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub TemperaturesConvertAndValuesSaturate()
        Assert.Equal(95.0, Midarel.Common.Util.ConvertUtils.ToFahrenheit(35.0), 6)
        Assert.Equal(35.0, Midarel.Common.Util.ConvertUtils.ToCelsius(95.0), 6)
        ' Tracing the conversion, 95 °F is 35 °C, and 35 plus 273.15 gives 308.15 K.
        Assert.Equal(308.15, Midarel.Common.Util.ConvertUtils.ConvertTemperature(95.0, Midarel.Common.Util.ConvertUtils.TemperatureUnits.Fahrenheit, Midarel.Common.Util.ConvertUtils.TemperatureUnits.Kelvin), 6)
        ' Saturate clamps a value into the range given by the last two arguments. Here 35 becomes
        ' the upper bound 30, and below -4 becomes the lower bound 10.
        Assert.Equal(30D, Midarel.Common.Util.NumberUtils.Saturate(35D, 10D, 30D))
        Assert.Equal(10.0, Midarel.Common.Util.NumberUtils.Saturate(-4.0, 10.0, 30.0))
    End Sub

    ' A connected system whose names were never set (as in older project files) sorts first.
    <Fact>
    Public Sub ConnectedSystemsWithoutNamesSortFirst()
        Dim systems As New ConnectSystemColletion
        systems.Add(New ConnectSystemEntity With {.No = 1})
        systems.Add(New ConnectSystemEntity With {.No = 1, .SystemName = "OU-1", .LineName = "L1"})
        ' Both entries carry No 1, so No alone cannot decide their order. Sort must place the
        ' unnamed entry first.
        systems.Sort()
        Assert.Null(systems(0).SystemName)
    End Sub

End Class
