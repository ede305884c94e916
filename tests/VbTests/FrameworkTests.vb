Imports System.IO
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Globalization.Localizer
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Public Class FrameworkTests

    ' Settings and culture files are read back through XmlFileSerializer; a missing file reads as Nothing.
    <Fact>
    Public Sub SerializerRoundTripsAndMissingFileIsNothing()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim file As String = Path.Combine(folder, "sub", "Culture.xml")
        Dim culture As New CultureEntity With {.Name = "ja-JP"}
        Dim message As New ResourceEntity("Message", "22") With {.Text = "Version {0}?", .Enabled = False}
        message.Items.Add(New ResourceItem("Yes", "", 1))
        culture.MessageResource.Add(message)
        Try
            Dim serializer As New XmlFileSerializer(Of CultureEntity)
            serializer.Serialize(file, culture)
            Dim loaded As CultureEntity = serializer.Deserialize(file)

            Assert.Equal("ja-JP", loaded.Name)
            Dim entity As ResourceEntity = loaded.MessageResource.GetResourceEntity(New ResourceEntity("Message", "22"))
            Assert.Equal("Version {0}?", entity.Text)
            Assert.False(entity.Enabled.Value)
            Assert.False(entity.Visible.HasValue)
            Assert.Equal("Yes", entity.Items.Single().Content)
            Assert.Null(serializer.Deserialize(Path.Combine(folder, "none.xml")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ' Resource keys compare Nothing and "" alike; saving a key again replaces the entry.
    <Fact>
    Public Sub ResourceLookupMatchesKeyAndAddReplaces()
        Dim resources As New ResourceCollection
        resources.Add(New ResourceEntity("MainWindow", "Sheet", "1", "*") With {.Text = "old"})
        resources.Add(New ResourceEntity("MainWindow", "Sheet", "1", "*") With {.Text = "new"})
        resources.Add(New ResourceEntity("MainWindow", "Sheet", "", "") With {.Text = "sheet"})

        Assert.Equal(2, resources.Count)
        Assert.Equal("new", resources.GetResourceEntity(New ResourceEntity("MainWindow", "Sheet", "1", "*")).Text)
        Assert.Equal("sheet", resources.GetResourceEntity(New ResourceEntity("MainWindow", "Sheet")).Text)
        Assert.Null(resources.GetResourceEntity(New ResourceEntity("MainWindow", "Sheet", "2", "*")))
    End Sub

    ' App.config appSettings are read by key; the app path has no trailing separator.
    <Fact>
    Public Sub AppSettingsComeFromTheConfigFile()
        Dim config As String = Path.GetTempFileName()
        File.WriteAllText(config, "<?xml version=""1.0""?><configuration><appSettings><add key=""UndoLimit"" value=""30""/></appSettings></configuration>")
        Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config}
        Dim domain As AppDomain = AppDomain.CreateDomain("config", Nothing, setup)
        Try
            domain.DoCallBack(AddressOf ReadSettings)
            Assert.Equal("30", domain.GetData("UndoLimit"))
            Assert.Null(domain.GetData("Missing"))
            Assert.Equal(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar), domain.GetData("AppPath"))
        Finally
            AppDomain.Unload(domain)
            File.Delete(config)
        End Try
    End Sub

    Private Shared Sub ReadSettings()
        AppDomain.CurrentDomain.SetData("UndoLimit", AppUtils.GetAppSetting("UndoLimit"))
        AppDomain.CurrentDomain.SetData("Missing", AppUtils.GetAppSetting("Missing"))
        AppDomain.CurrentDomain.SetData("AppPath", AppUtils.GetAppPath())
    End Sub

    Public Class Item
        Inherits AbstractEntity
        Public Property Name As String
    End Class

    Public Class ItemCollection
        Inherits GenericCollection(Of Item)
    End Class

    ' A copied collection is of the same type and holds copies, so editing it leaves the source alone.
    <Fact>
    Public Sub CollectionCloneCopiesItems()
        Dim items As New ItemCollection From {New Item With {.Name = "A"}}
        Dim copy As ItemCollection = DirectCast(items.Clone(), ItemCollection)
        copy(0).Name = "B"

        Assert.Equal("A", items(0).Name)
        Assert.Equal("B", copy(0).Name)
    End Sub

    ' Unit marks are written to every cell listed under a unit kind, in the order they were added.
    <Fact>
    Public Sub MultiMapKeepsValuesPerKeyInOrder()
        Dim map As New GenericMultiMap(Of String, Integer)
        map.Add("Temperature", 9)
        map.Add("Length", 16)
        map.Add("Temperature", 10)

        Assert.Equal({"Temperature", "Length"}, map.Keys)
        Assert.Equal({9, 10}, map("Temperature"))
        Assert.Throws(Of KeyNotFoundException)(Function() map("Power"))
    End Sub

    ' Copied names and versions count up their trailing number; sheet columns are lettered like Excel.
    <Fact>
    Public Sub StringUtilsIncrementAndColumnLetters()
        Assert.Equal("Project_1", StringUtils.IncrementString("Project_"))
        Assert.Equal("Project_10", StringUtils.IncrementString("Project_9"))
        Assert.Equal("RA-010", StringUtils.IncrementString("RA-009"))
        Assert.Equal("Z", StringUtils.ToAlphabet(26))
        Assert.Equal("AA", StringUtils.ToAlphabet(27))
        Assert.Equal("AAA", StringUtils.ToAlphabet(703))
    End Sub

    ' Capacities are rounded half up, equations by JIS (half to even); neither is fooled by binary fractions.
    <Fact>
    Public Sub NumberUtilsRounding()
        Assert.Equal(2.68, NumberUtils.RoundHarf(2.675, 2))
        Assert.Equal(2.0, NumberUtils.RoundJis(2.5, 0))
        Assert.Equal(4.0, NumberUtils.RoundJis(3.5, 0))
        Assert.Equal(2.0, NumberUtils.RoundUp(1.01, 0))
        Assert.Equal(-2.0, NumberUtils.RoundUp(-1.2, 0))
        Assert.Equal(1.0, NumberUtils.RoundDown(1.99, 0))
    End Sub

End Class
