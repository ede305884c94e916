Imports System.IO
Imports Midarel.Spc.Calculater
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Manager

Public Class SpcTests

    ' Rated points: capacities in kW, consumptions in W.
    Private Shared Function Ability(ByVal normal As Double, ByVal normalConsumption As Double) As ModelAbilityEntity
        ' Derives the two part-load points from the rated one: Ability(10, 3000) gives 5 kW at
        ' 1000 W for the interlevel point and 8 kW at 3300 W for the lower point.
        Return New ModelAbilityEntity With {.NormalCapacity = normal, .NormalConsumption = normalConsumption,
                                            .InterlevelCapacity = normal / 2, .InterlevelConsumption = normalConsumption / 3,
                                            .LowerCapacity = normal * 0.8, .LowerConsumption = normalConsumption * 1.1}
    End Function

    ' 30 June to 14 July: three Mondays (30 June, 7 and 14 July). Hour 9 is heated and hour 10 cooled
    ' on Mondays; every other hour is 20 degrees.
    Private Shared Function CreateParameter() As Parameter
        ' Indexed by week, offset \ 7: the three Mondays get 7.0, 6.6 and 20.0 at hour 9 and 35.4,
        ' 35.0 and 24.0 at hour 10.
        Dim hour9 As Double() = {7.0, 6.6, 20.0}
        Dim hour10 As Double() = {35.4, 35.0, 24.0}
        Dim city As New CityInformationEntity("Town")
        ' Fifteen days of 24 hours give the 360 records that the table and country file tests
        ' count, stored day by day with hour 1 first.
        For offset As Integer = 0 To 14
            Dim day As Date = New Date(2014, 6, 30).AddDays(offset)
            For hour As Integer = 1 To 24
                Dim value As Double = 20.0
                ' offset Mod 7 = 0 picks offsets 0, 7 and 14, the Mondays, and offset \ 7 turns
                ' them into 0, 1 and 2.
                If offset Mod 7 = 0 AndAlso hour = 9 Then value = hour9(offset \ 7)
                If offset Mod 7 = 0 AndAlso hour = 10 Then value = hour10(offset \ 7)
                city.Records.Add(New RecordEntity(day.Month, day.Day, hour, value))
            Next
        Next
        Dim countries As New CountryInformationCollection
        countries.Add(New CountryInformationEntity("Land"))
        countries(0).Cities.Add(city)

        ' Only the 60 Hz abilities are set, matching the pattern's Frequency of 60, and NewName is
        ' the name the pattern lists in Models.
        Dim model As New ModelEntity With {.NewName = "OU-1", .OldName = "OU-0",
                                           .NewCool60Hz = Ability(10, 3000), .NewHeat60Hz = Ability(11, 2800)}
        Dim parameter As New Parameter With {.Constant = New ConstantEntity, .Countries = countries, .Models = New ModelCollection}
        ' No 1 is the pattern's Item; a Ratio of 1 leaves the load unscaled, and the part-load
        ' test lowers it to 0.5.
        parameter.Constant.Coefficients.Add(New CoefficientEntity With {.No = 1, .Name = "Office", .Ratio = 1})
        parameter.Models.Add(model)
        Return parameter
    End Function

    Private Shared Function CreatePattern() As PatternEntity
        Dim pattern As New PatternEntity With {.Name = "P", .Country = "Land", .City = "Town", .Item = 1, .Frequency = 60,
                                               .CoolTemperatureStart = 25, .CoolTemperatureOutside = 34,
                                               .HeatTemperatureStart = 17, .HeatTemperatureOutside = 8,
                                               .CoolOperationFrom = New Date(2014, 6, 1), .CoolOperationTo = New Date(2014, 9, 30),
                                               .HeatOperationFrom = New Date(2014, 6, 30), .HeatOperationTo = New Date(2014, 7, 14)}
        Dim cool As New OperationEntity With {.Weekday = DayOfWeek.Monday}
        cool.Hours.Add(10)
        pattern.CoolOperation.Add(cool)
        Dim heat As New OperationEntity With {.Weekday = DayOfWeek.Monday}
        heat.Hours.Add(9)
        pattern.HeatOperation.Add(heat)
        pattern.Models.Add("OU-1")
        Return pattern
    End Function

    ' The report's figures: hours are binned by rounded temperature; summer (July to September) is
    ' Cool, the rest of the cooling season Other; hours at or beyond the start temperature carry no
    ' load. Above full capacity the unit draws its rated consumption (W) for each hour.
    <Fact>
    Public Sub SeasonalPowerWeighsRatedConsumptionByOperatingHours()
        Dim parameter As Parameter = CreateParameter()
        Dim pattern As PatternEntity = CreatePattern()
        Dim table As DataTable = New TemperatureTable(parameter, pattern).Create()

        ' One row per record; 35.4 on 30 June rounds to 35 and lands in Other because June is
        ' outside July to September, while 7.0 and 6.6 both round to 7.
        Assert.Equal(360, table.Rows.Count)
        Assert.Equal(1, table.Select("OtherDBT = 35").Length)
        Assert.Equal(2, table.Select("HeatDBT = 7").Length)

        Dim summary As Summary = New Energy(pattern, parameter, parameter.Models(0), table).NewSummary
        ' Heating counts the Mondays at 7.0 and 6.6, as 20.0 is above its start of 17; cooling
        ' counts 35.0 on 7 July, as 24.0 is below its start of 25; Other counts 35.4.
        Assert.Equal(2.0, summary.HeatHour)
        Assert.Equal(1.0, summary.CoolHour)
        Assert.Equal(1.0, summary.OtherHour)
        ' Each loaded hour is beyond its outside temperature (8 for heating, 34 for cooling), so
        ' it draws the rated 2800 W or 3000 W: two heating hours give 2 * 2.8, one cooling hour
        ' 3.0.
        Assert.Equal(2 * 2.8, summary.TwoRoomHeatPower, 9)
        Assert.Equal(3.0, summary.TwoRoomCoolPower, 9)
        Assert.Equal(3.0, summary.TwoRoomOtherPower, 9)
    End Sub

    ' Below full capacity less is drawn, and a smaller load item lowers it further.
    <Fact>
    Public Sub PartLoadDrawsLessThanRatedConsumption()
        Dim parameter As Parameter = CreateParameter()
        Dim pattern As PatternEntity = CreatePattern()
        ' With the outside temperatures moved to 45 and -10 the same hours fall short of full
        ' capacity, so each summary stays under the rated 3.0 and 5.6.
        pattern.CoolTemperatureOutside = 45
        pattern.HeatTemperatureOutside = -10
        Dim table As DataTable = New TemperatureTable(parameter, pattern).Create()
        Dim full As Summary = New Energy(pattern, parameter, parameter.Models(0), table).NewSummary
        ' The table is reused; only the Energy summary is built again after item 1's load ratio is
        ' halved.
        parameter.Constant.Coefficients(0).Ratio = 0.5
        Dim half As Summary = New Energy(pattern, parameter, parameter.Models(0), table).NewSummary

        Assert.InRange(full.TwoRoomCoolPower, 0.1, 2.99)
        Assert.InRange(full.TwoRoomHeatPower, 0.1, 5.59)
        Assert.InRange(half.TwoRoomCoolPower, 0.01, full.TwoRoomCoolPower - 0.01)
        Assert.InRange(half.TwoRoomHeatPower, 0.01, full.TwoRoomHeatPower - 0.01)
    End Sub

    ' The SPC project file keeps the patterns; hours stored in the old single list move to cooling.
    <Fact>
    Public Sub ProjectFileRoundTripsAndMovesOldOperationToCooling()
        ' A fresh name, so the first Read finds no file and must return an empty project.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim manager As New ProjectManager
        Try
            Assert.Empty(manager.Read(file).Patterns)
            Dim project As New ProjectEntity
            Dim pattern As PatternEntity = CreatePattern()
            ' The pattern is saved with its cooling hours only in the old Operation list, Friday
            ' hour 8, beside its heating hours.
            pattern.CoolOperation.Clear()
            pattern.Operation.Add(New OperationEntity With {.Weekday = DayOfWeek.Friday})
            pattern.Operation(0).Hours.Add(8)
            project.Patterns.Add(pattern)
            manager.Write(file, project)

            Dim loaded As PatternEntity = manager.Read(file).Patterns.Single()
            Assert.Equal("P", loaded.ToString())
            Assert.Equal(New Date(2014, 7, 14), loaded.HeatOperationTo)
            ' After reading, the old list is empty and its hour is among the cooling hours, while
            ' heating stays as written.
            Assert.Empty(loaded.Operation)
            Assert.True(loaded.CoolOperation.Contains(DayOfWeek.Friday, 8))
            Assert.True(loaded.HeatOperation.Contains(DayOfWeek.Monday, 9))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' Temperature import and export go through the country file: countries, cities and records.
    <Fact>
    Public Sub CountryFileKeepsCitiesAndRecords()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim manager As New CountryInformationManager
        Try
            Assert.Empty(manager.Read(file))
            manager.Write(file, CreateParameter().Countries)
            Dim city As CityInformationEntity = manager.Read(file).GetEntity("Land").Cities.GetEntity("Town")
            Assert.Equal(360, city.Records.Count)
            ' Index 7 * 24 + 8 is the ninth record of the eighth day: 7 July, hour 9, the 6.6
            ' Monday value, with MMDD 707 for month 7, day 7.
            Assert.Equal(6.6, city.Records(7 * 24 + 8).Value)
            Assert.Equal(707, city.Records(7 * 24 + 8).MMDD)
            Assert.Contains("<ArrayOfCountry", IO.File.ReadAllText(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' A pattern whose city is not in the country file gives an empty table, not an error.
    <Fact>
    Public Sub APatternWithAnUnknownCityGivesAnEmptyTable()
        Dim pattern As PatternEntity = CreatePattern()
        pattern.City = "Elsewhere"
        Assert.Equal(0, New TemperatureTable(CreateParameter(), pattern).Create().Rows.Count)
    End Sub

End Class
