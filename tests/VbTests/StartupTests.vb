Imports System.IO
Imports System.Xml.Linq

Public Class StartupTests

    ''' <summary>
    ''' Notes what the main window shows once the start-up work is done, then chooses File > Exit.
    ''' </summary>
    Public Class StartScript
        Inherits ProgramScript

        Public Property ProjectRows As Integer = -1
        Public Property HistoryCount As Integer = -1
        Public Property CheckedModel As String
        Public Property CheckedLanguage As String
        Public Property ToolButtons As Integer

        ''' <summary>
        ''' The single step is retried on each idle turn and tick until the main window is visible;
        ''' it then records what the window shows and starts the exit, so index is not used.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Dim window As Midarel.St.MainWindow = Find(Of Midarel.St.MainWindow)()
            If window Is Nothing Then Return False

            ' MenuItems flattens the whole menu tree, so the checked frequency and language items
            ' are found at any depth; each value read is the Tag of the first checked item with
            ' that name prefix.
            Dim items = MenuItems(window.MainMenuStrip.Items).ToList()
            ProjectRows = Control(Of GrapeCity.Win.ElTabelle.Sheet)(window, "ProjectSheet").MaxRows
            HistoryCount = window.Parameter.Project.HistoryCollection.Count
            CheckedModel = items.Where(Function(i) i.Checked AndAlso i.Name.StartsWith("ToolFrequency")).Select(Function(i) CStr(i.Tag)).FirstOrDefault()
            CheckedLanguage = items.Where(Function(i) i.Checked AndAlso i.Name.StartsWith("ToolLanguages")).Select(Function(i) CStr(i.Tag)).FirstOrDefault()
            ToolButtons = Control(Of ToolStrip)(window, "MasterToolStrip").Items.OfType(Of ToolStripButton)().Count()

            ' The exit question (message 2) is one the user can switch off in the settings.
            window.Parameter.Project.IgnoreProjectConfirmMessage = True
            Item(window, "FileExitToolStripMenuItem").PerformClick()
            Return True
        End Function

        ''' <summary>
        ''' Each level's menu items come before those of their drop-downs, gathered recursively;
        ''' separators and other non-menu items are left out.
        ''' </summary>
        Private Shared Function MenuItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
            Dim menus = items.OfType(Of ToolStripMenuItem)()
            Return menus.Concat(menus.SelectMany(Function(m) MenuItems(m.DropDownItems)))
        End Function
    End Class

    <Fact>
    Public Sub Start_ShowsTheProjectListAndExitWritesTheParameterFile()
        ' The file is deleted first, so the value read afterwards can only come from this run's
        ' exit.
        Dim parameterFile As String = Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml")
        File.Delete(parameterFile)

        ProgramDriver.Run(Of StartScript)(
            Sub(s)
                ' The project sheet shows one row for each history entry.
                Assert.Equal(s.HistoryCount, s.ProjectRows)
                Assert.NotNull(s.CheckedModel)
                Assert.NotNull(s.CheckedLanguage)
                Assert.True(s.ToolButtons > 0)
                ' Startup.Main wrote the state the window ended with.
                Assert.Equal("true", XDocument.Load(parameterFile).Descendants("IgnoreProjectConfirmMessage").Single().Value)
            End Sub)
    End Sub

End Class
