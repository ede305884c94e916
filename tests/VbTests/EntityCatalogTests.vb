Imports System.IO
Imports Midarel.Entity
Imports VALRIVIA.Framework.Serialization

Public Class EntityCatalogTests

    ''' <summary>
    ''' Two catalogue entries are held. The 60 Hz entry comes first in the text and has no units.
    ''' The 50 Hz entry holds outdoor model 2 with two capacities, indoor model 1 with two
    ''' capacities and remote 3, and three joints. Unit types are written as space-separated flag
    ''' names, such as "DX FSUnit", which is the XML form of a flags enum.
    ''' </summary>
    Private Const ModelXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<ArrayOfEquipmentEntity>" &
        "<EquipmentEntity><Frequency>60</Frequency><Customer>Normal</Customer></EquipmentEntity>" &
        "<EquipmentEntity><Frequency>50</Frequency><Customer>Europe</Customer>" &
        "<Outdoor><OutdoorModel><No>2</No><Name>DX</Name><Capacity>" &
        "<OutdoorCapacity><No>1</No><Name>OU-80</Name><HorsePower>8</HorsePower></OutdoorCapacity>" &
        "<OutdoorCapacity><No>2</No><Name>OU-100</Name><HorsePower>10</HorsePower></OutdoorCapacity>" &
        "</Capacity></OutdoorModel></Outdoor>" &
        "<Indoor><IndoorModel><No>1</No><Name>Cassette</Name><Capacity>" &
        "<IndoorCapacity><No>1</No><Name>IU-28</Name><UnitType>DX FSUnit</UnitType><CapacityRank>28</CapacityRank></IndoorCapacity>" &
        "<IndoorCapacity><No>2</No><Name>IU-56</Name><UnitType>FSUnit</UnitType><CapacityRank>56</CapacityRank></IndoorCapacity>" &
        "</Capacity><Remote><RemoteController><No>3</No><Name>RC-3</Name><CapacityRank><Rank>28</Rank></CapacityRank></RemoteController></Remote>" &
        "</IndoorModel></Indoor>" &
        "<Joint>" &
        "<JointModel><No>10</No><Name>Y-S</Name><UnitType>2</UnitType><Branch>2</Branch><Pipe>2</Pipe><MinHorsePower>0</MinHorsePower><MaxHorsePower>10</MaxHorsePower></JointModel>" &
        "<JointModel><No>11</No><Name>Y-L</Name><UnitType>2</UnitType><Branch>2</Branch><Pipe>2</Pipe><MinHorsePower>10</MinHorsePower><MaxHorsePower>30</MaxHorsePower></JointModel>" &
        "<JointModel><No>20</No><Name>T-1</Name><UnitType>2</UnitType><Branch>0</Branch><Pipe>2</Pipe><MinHorsePower>0</MinHorsePower><MaxHorsePower>30</MaxHorsePower></JointModel>" &
        "</Joint></EquipmentEntity>" &
        "</ArrayOfEquipmentEntity>"

    ''' <summary>
    ''' The serializer reads from a path, so the text goes through a temporary file. The Finally
    ''' block deletes that file even if deserialization throws. Sort runs before returning, so every
    ''' test sees the same entry at index 0.
    ''' </summary>
    Private Shared Function ReadCatalogue() As EquipmentCollection
        Dim path As String = IO.Path.GetTempFileName()
        Try
            File.WriteAllText(path, ModelXml)
            Dim collection As EquipmentCollection = New XmlFileSerializer(Of EquipmentCollection)().Deserialize(path)
            collection.Sort()
            Return collection
        Finally
            File.Delete(path)
        End Try
    End Function

    <Fact>
    Public Sub CatalogueIsReadSortedAndLooksUpCapacitiesByNoNameAndUnitType()
        Dim collection As EquipmentCollection = ReadCatalogue()
        ' After Sort, the 50 Hz entry, written second, is at index 0. Every lookup below depends
        ' on this, because only that entry holds units.
        Assert.Equal(50, collection(0).Frequency)
        Dim equipment As EquipmentEntity = collection(0)

        ' The first argument is the outdoor model No and the second is a capacity No or name.
        ' OU-100 has No 2, so both lookups meet. An unknown name gives 0 horsepower rather than an
        ' error, and model 9 does not exist, so it gives Nothing.
        Assert.Equal("OU-100", equipment.GetOutdoorCapacity(2, 2).Name)
        Assert.Equal(2, equipment.GetOutdoorCapacity(2, "OU-100").No)
        Assert.Equal(8.0, equipment.GetOutdoorCapacityHp(2, "OU-80"))
        Assert.Equal(0.0, equipment.GetOutdoorCapacityHp(2, "missing"))
        Assert.Null(equipment.GetOutdoorCapacity(9, 1))

        ' Only capacities whose unit-type flags include DX are offered to a DX system.
        Dim forDx = equipment.GetIndoorCapacityCollection(CInt(Midarel.UnitTypes.DX), 1)
        ' IU-28 carries DX and FSUnit, while IU-56 carries only FSUnit. A DX request therefore
        ' returns one capacity and an FSUnit request returns both.
        Assert.Equal({"IU-28"}, forDx.Select(Function(c) c.Name).ToArray())
        Assert.Equal(2, equipment.GetIndoorCapacityCollection(CInt(Midarel.UnitTypes.FSUnit), 1).Count)

        ' Remote 3 of indoor model 1 lists only rank 28. CanConnectTo accepts IU-28 (rank 28) and
        ' rejects IU-56 (rank 56).
        Dim remote As RemoteController = equipment.GetRemoteControl(1, 3)
        Assert.True(remote.CanConnectTo(equipment.GetIndoorCapacity(1, 1)))
        Assert.False(remote.CanConnectTo(equipment.GetIndoorCapacity(1, 2)))
    End Sub

    <Fact>
    Public Sub JointIsChosenByHalfOpenHorsePowerRangeCappedByTheOutdoorUnit()
        Dim equipment As EquipmentEntity = ReadCatalogue()(0)

        ' Y-S covers 0 to 10 and Y-L covers 10 to 30. A value of 9.9 picks Y-S and exactly 10
        ' picks Y-L, so the lower bound is included and the upper bound excluded.
        Assert.Equal(10, equipment.GetJointModel(2, 2, 20, 9.9, 2).No)
        Assert.Equal(11, equipment.GetJointModel(2, 2, 20, 10, 2).No)
        ' Downstream units above the outdoor capacity are sized by the outdoor unit.
        Assert.Equal(10, equipment.GetJointModel(2, 2, 8, 12, 2).No)
        ' The smaller of 40 and 30 is 30, which is the excluded top of Y-L. T-1 has Branch 0, so
        ' it does not match a request for two branches, and no joint is found.
        Assert.Null(equipment.GetJointModel(2, 2, 40, 30, 2))
        ' T-1 is the only joint with Branch 0, and 18 lies within its 0 to 30 range.
        Assert.Equal(20, equipment.GetTShapeModel(2, 18).No)
    End Sub

    <Fact>
    Public Sub OptionCloneIsDeepAndConditionsCompareByValue()
        Dim original As New OptionEntity With {.Name = "Default"}
        original.Condition.Indoor.CoolingDry = 27
        ' Add(0, False) creates the visibility entry that GetEntity(0) later returns, with Visible
        ' starting False.
        original.Output.IndoorColumnVisibilities.Add(0, False)

        ' Right after cloning, the conditions compare equal by value. Changes to the copy's
        ' CoolingDry and to its visibility entry then leave the original as it was, so neither the
        ' nested condition nor the visibility list is shared.
        Dim copy As OptionEntity = original.Clone()
        Assert.True(copy.Condition.Equals(original.Condition))

        copy.Condition.Indoor.CoolingDry = 26
        copy.Output.IndoorColumnVisibilities.GetEntity(0).Visible = True
        Assert.Equal(27.0, original.Condition.Indoor.CoolingDry)
        Assert.False(original.Output.IndoorColumnVisibilities.GetEntity(0).Visible)
        Assert.False(copy.Condition.Equals(original.Condition))
    End Sub

    <Fact>
    Public Sub CoolingChecksFollowTheExclusiveCapacityOptions()
        ' With both the cooling check and the cooling-only option set, the cooling check reports
        ' True and the sensible check reports False. Switching the option to sensible-only flips
        ' the two results.
        Dim specify As New SpecifyOptionEntity With {.IndoorCoolingCheck = True, .IndoorOnlyCoolingCheck = True}
        Assert.True(specify.IsCheckCoolingCapacity())
        Assert.False(specify.IsCheckSensibleCapacity())

        specify.IndoorOnlyCoolingCheck = False
        specify.IndoorOnlySensibleCheck = True
        Assert.False(specify.IsCheckCoolingCapacity())
        Assert.True(specify.IsCheckSensibleCapacity())

        ' Clearing IndoorCoolingCheck turns the sensible check off even though
        ' IndoorOnlySensibleCheck is still True, so IndoorCoolingCheck gates both results.
        specify.IndoorCoolingCheck = False
        Assert.False(specify.IsCheckSensibleCapacity())
        ' Turning off a single pipe rule, the outdoor pipe length, is enough for
        ' IsAllPipeRuleCheck to report False.
        specify.OutdoorPipeLengthCheck = False
        Assert.False(specify.IsAllPipeRuleCheck())
    End Sub

End Class
