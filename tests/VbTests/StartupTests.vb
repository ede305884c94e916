Imports System.IO
Imports System.Threading
Imports System.Xml.Linq

Public Class StartupTests

    ''' <summary>
    ''' Lives in the program's own domain: once the main window shows, it notes what the window
    ''' shows and chooses File > Exit.
    ''' </summary>
    Public Class MainWindowProbe
        Inherits MarshalByRefObject

        Public Property ProjectRows As Integer = -1
        Public Property HistoryCount As Integer = -1
        Public Property CheckedModel As String
        Public Property CheckedLanguage As String
        Public Property ToolButtons As Integer

        Public Sub Attach()
            AddHandler Application.Idle, AddressOf OnIdle
        End Sub

        Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
            Dim window = Application.OpenForms.OfType(Of Midarel.St.MainWindow)().FirstOrDefault(Function(f) f.Visible)
            If window Is Nothing Then Return
            RemoveHandler Application.Idle, AddressOf OnIdle

            Dim items = AllItems(window.MainMenuStrip.Items).ToList()
            ProjectRows = CType(window.Controls.Find("ProjectSheet", True).Single(), GrapeCity.Win.ElTabelle.Sheet).MaxRows
            HistoryCount = window.Parameter.Project.HistoryCollection.Count
            CheckedModel = items.Where(Function(i) i.Checked AndAlso i.Name.StartsWith("ToolFrequency")).Select(Function(i) CStr(i.Tag)).FirstOrDefault()
            CheckedLanguage = items.Where(Function(i) i.Checked AndAlso i.Name.StartsWith("ToolLanguages")).Select(Function(i) CStr(i.Tag)).FirstOrDefault()
            ToolButtons = CType(window.Controls.Find("MasterToolStrip", True).Single(), ToolStrip).Items.OfType(Of ToolStripButton)().Count()

            ' The exit question (message 2) is one the user can switch off in the settings.
            window.Parameter.Project.IgnoreProjectConfirmMessage = True
            items.Single(Function(i) i.Name = "FileExitToolStripMenuItem").PerformClick()
        End Sub

        Private Shared Function AllItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
            Dim menus = items.OfType(Of ToolStripMenuItem)()
            Return menus.Concat(menus.SelectMany(Function(m) AllItems(m.DropDownItems)))
        End Function
    End Class

    <Fact>
    Public Sub Start_ShowsTheProjectListAndExitWritesTheParameterFile()
        Dim baseDirectory As String = Path.GetDirectoryName(New Uri(GetType(StartupTests).Assembly.CodeBase).LocalPath)
        Dim parameterFile As String = Path.Combine(baseDirectory, "data", "Parameter.xml")
        File.Delete(parameterFile)

        Dim setup As New AppDomainSetup With {.ApplicationBase = baseDirectory, .ConfigurationFile = Path.Combine(baseDirectory, "MidarelSt.exe.config")}
        Dim domain As AppDomain = AppDomain.CreateDomain("MidarelSt", Nothing, setup)
        Dim probe As MainWindowProbe = Nothing
        Dim failure As Exception = Nothing
        ' The program runs as its users start it: Startup.Main on an STA thread, with its own configuration.
        Dim thread As New Thread(
            Sub()
                Try
                    probe = CType(domain.CreateInstanceAndUnwrap(GetType(MainWindowProbe).Assembly.FullName, GetType(MainWindowProbe).FullName), MainWindowProbe)
                    probe.Attach()
                    domain.ExecuteAssembly(Path.Combine(baseDirectory, "MidarelSt.exe"))
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Assert.True(thread.Join(TimeSpan.FromMinutes(2)), "the main window did not close")
        Try
            Assert.Null(failure)
            Assert.Equal(probe.HistoryCount, probe.ProjectRows)
            Assert.NotNull(probe.CheckedModel)
            Assert.NotNull(probe.CheckedLanguage)
            Assert.True(probe.ToolButtons > 0)

            ' Main wrote the state the window ended with.
            Dim written As XDocument = XDocument.Load(parameterFile)
            Assert.Equal("true", written.Descendants("IgnoreProjectConfirmMessage").Single().Value)
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

End Class
