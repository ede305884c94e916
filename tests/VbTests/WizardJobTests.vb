Imports System.IO
Imports Midarel.St
Imports Midarel.St.Manager
Imports ElTabelle = GrapeCity.Win.ElTabelle

''' <summary>
''' Opening a project and the design steps behind it (design method, quick quotation and estimate,
''' save and close, design master, relay panel, per-project price list), each driven from the
''' program's start as a user does it.
''' </summary>
Public Class WizardJobTests

    ''' <summary>
    ''' Base for every script in this test class: each RunStep receives a step index and acts on the
    ''' window that step expects. It returns False when that window or state isn't there yet, and
    ''' True once it has queued the user's action. The shared helpers here open the project, choose
    ''' a design method, leave a step and find the project file, so each derived script only writes
    ''' its own middle steps.
    ''' </summary>
    Public MustInherit Class WizardScript
        Inherits MainWindowJobTests.MainWindowScript

        ''' <summary>
        ''' Finds a spreadsheet control on the given form by name through the generic Control
        ''' lookup. The estimate, outdoor, check and price sheets below are all reached this way.
        ''' </summary>
        Protected Shared Function Sheet(ByVal form As Form, ByVal name As String) As ElTabelle.Sheet
            Return Control(Of ElTabelle.Sheet)(form, name)
        End Function

        ''' <summary>Creates the project "Hotel" and opens it with Operation > Next (steps 0 to 2).</summary>
        Protected Shared Function OpenNewProject(ByVal index As Integer) As Boolean
            ' Steps 0 and 1 are passed on to CreateProject with the same index, so callers must
            ' feed indices 0, 1 and 2 in order; from index 2 on, the listed project is opened.
            If index < 2 Then Return CreateProject(index, "Hotel")
            ' An empty project list means the project from the earlier steps isn't listed yet, so
            ' nothing is clicked and the step reports False.
            If ProjectSheet.MaxRows = 0 Then Return False
            ' Row 0 is taken as the new project. ProjectFile later expects exactly one history
            ' entry, so the scripts work with a single project.
            SelectRow(0)
            ' The click goes through ClickLater and the step returns at once. The window it opens
            ' is looked for in the next step, not here.
            ClickLater(Main, "OperationNextToolStripMenuItem")
            Return True
        End Function

        ''' <summary>Chooses a design method in the open SystemSelectWindow and goes on with Next.</summary>
        Protected Shared Function ChooseMethod(ByVal radioName As String) As Boolean
            ' Returns False until the design-method window exists, so the radio button is never
            ' set on a window that isn't shown yet.
            Dim window As SystemSelectWindow = Find(Of SystemSelectWindow)()
            If window Is Nothing Then Return False
            ' The radio button is checked before Next is queued, so the choice is already set when
            ' Next is clicked.
            Control(Of RadioButton)(window, radioName).Checked = True
            ClickLater(window, "NextToolStripButton")
            Return True
        End Function

        ''' <summary>Leaves a design step by File > Exit, saving without asking (the user's own option).</summary>
        Protected Shared Function Leave(ByVal window As BaseWindow) As Boolean
            ' The Nothing check lets callers pass a Find result straight in, as the relay and
            ' reopen steps do.
            If window Is Nothing Then Return False
            ' This flag is set on the step's own project before the exit click is queued, so the
            ' exit that follows saves without the confirmation message.
            window.Parameter.Project.IgnoreProjectConfirmMessage = True
            ' The window's own menu: inner steps of the design master keep theirs too.
            Dim exitItem As ToolStripItem = window.MainMenuStrip.Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)()).First(Function(i) i.Name = "FileExitToolStripMenuItem")
            ' BeginInvoke queues PerformClick on the window's UI thread and returns immediately,
            ' so the step doesn't wait on whatever closing the step shows.
            window.BeginInvoke(New Action(AddressOf exitItem.PerformClick))
            Return True
        End Function

        ''' <summary>File > Exit once the main window shows again.</summary>
        Protected Shared Function ExitFromMain() As Boolean
            ' Main is Nothing while a design step is open. AndAlso keeps ExitProgram from running
            ' until the main window is back, and until then the step returns False.
            Return Main IsNot Nothing AndAlso ExitProgram()
        End Function

        Protected Shared Function ProjectFile() As String
            ' Takes the file path of the project's only history entry, from whichever BaseWindow
            ' Find returns. Single throws when the project has no history or more than one entry.
            Return Find(Of BaseWindow)().Parameter.Project.HistoryCollection.Single().FilePath
        End Function
    End Class

    Private Shared Sub Run(Of T As WizardScript)(ByVal check As Action(Of T))
        ' Every test starts from a program folder without data\Parameter.xml. File.Delete raises
        ' no error when the file is simply absent.
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(check)
    End Sub

    Private Shared Function ReadSettings(ByVal filePath As String) As Midarel.Entity.Settings
        ' A fresh SettingManager reads the file on disk. Assertions built on it therefore check
        ' what was saved, not what a window holds in memory.
        Return New SettingManager().Read(filePath)
    End Function

#Region "8. Open project"
    ''' <summary>
    ''' Creates a project, records what its design-method window shows right after opening, then
    ''' leaves the step and quits from the main window.
    ''' </summary>
    Public Class OpenScript
        Inherits WizardScript
        Public Property MainHidden As Boolean
        Public Property Frequency As Integer
        Public Property Customer As String
        Public Property Temperatures As Decimal?()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            ' Steps 0 to 2 create the project "Hotel" and open it, which brings up the
            ' design-method window checked in step 3.
            If index < 3 Then Return OpenNewProject(index)
            Select Case index
                Case 3
                    Dim window As SystemSelectWindow = Find(Of SystemSelectWindow)()
                    If window Is Nothing Then Return False
                    ' Main being Nothing while the design-method step is shown is recorded as the
                    ' main window being hidden.
                    MainHidden = Main Is Nothing
                    Frequency = window.Parameter.Settings.Frequency
                    Customer = window.Parameter.Settings.Customer
                    ' The order is cooling, then heating. The test expects {35, 6}, so 35 must be
                    ' the cooling value.
                    Temperatures = {window.Parameter.Settings.SystemSetting.CoolingTemperature, window.Parameter.Settings.SystemSetting.HeatingTemperature}
                    Return Leave(window)
                Case Else
                    ' Covers every step after the window is left. It returns False until the main
                    ' window shows again, then exits the program.
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>A new project opens on the design-method step with the line-up and outdoor temperatures it needs.</summary>
    <Fact>
    Public Sub OpenProject_ShowsTheDesignMethodStepForANewProject()
        ' The lambda receives the finished script and checks the values that step 3 recorded.
        Run(Of OpenScript)(
            Sub(s)
                Assert.True(s.MainHidden)
                Assert.Equal(50, s.Frequency)
                Assert.Equal("Normal", s.Customer)
                Assert.Equal({35D, 6D}, s.Temperatures)
            End Sub)
    End Sub

    ''' <summary>
    ''' Rewrites the saved project file between two openings: first as a professional file that must
    ''' be refused, then as a file with no customer, which must ask for one.
    ''' </summary>
    Public Class OpenRulesScript
        Inherits WizardScript
        Public Property RefusedStaysOnMain As Boolean
        Public Property OfferedCustomers As String()
        Public Property ChosenCustomer As String

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 2 Then Return OpenNewProject(index)
            Select Case index
                Case 2
                    ' The file is only edited once the project is listed, that is, once
                    ' CreateProject has written it.
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ' A file made in professional mode, opened in standard mode.
                    Dim settings As Midarel.Entity.Settings = ReadSettings(ProjectFile())
                    settings.ProductRunMode = "Professional"
                    Call New SettingManager().Write(ProjectFile(), settings, False)
                    ' Opening the edited file again is expected to show message 27 rather than the
                    ' design-method window.
                    Return OpenNewProject(2)
                Case 3
                    ' Message 27: the professional project can't be opened.
                    Return Reply(DialogResult.OK)
                Case 4
                    ' After the refusal the main window must be back. The step returns False until
                    ' it is.
                    If Main Is Nothing Then Return False
                    ' The refusal counts as staying on the main window only if no design-method
                    ' window was opened.
                    RefusedStaysOnMain = Find(Of SystemSelectWindow)() Is Nothing
                    ' A file made before customers were recorded.
                    Dim settings As Midarel.Entity.Settings = ReadSettings(ProjectFile())
                    ' Clearing ProductRunMode keeps the file from being refused again. Clearing
                    ' Customer is what makes the open ask for a customer.
                    settings.ProductRunMode = String.Empty
                    settings.Customer = String.Empty
                    Call New SettingManager().Write(ProjectFile(), settings, False)
                    Return OpenNewProject(2)
                Case 5
                    Dim dialog As CustomerSelectDialog = Find(Of CustomerSelectDialog)()
                    If dialog Is Nothing Then Return False
                    ' Only the 50 Hz combo box is read. The test expects it to offer exactly one
                    ' entry, "Normal Model".
                    Dim combo As ComboBox = Control(Of ComboBox)(dialog, "Customer50HzComboBox")
                    ' GetItemText returns each item as the combo box displays it. The displayed
                    ' "Normal Model" differs from the "Normal" later stored in the settings.
                    OfferedCustomers = combo.Items.Cast(Of Object)().Select(Function(i) combo.GetItemText(i)).ToArray()
                    ' OK is clicked without changing the combo box, so whatever the dialog
                    ' preselects is what gets stored.
                    dialog.BeginInvoke(New Action(AddressOf Control(Of Button)(dialog, "OKActionButton").PerformClick))
                    Return True
                Case 6
                    Dim window As SystemSelectWindow = Find(Of SystemSelectWindow)()
                    If window Is Nothing Then Return False
                    ' The customer stored after the dialog is read from the design-method window.
                    ' The test expects "Normal", the same value a new project gets.
                    ChosenCustomer = window.Parameter.Settings.Customer
                    Return Leave(window)
                Case Else
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>A professional file is refused in standard mode (27); a file with no customer asks for one.</summary>
    <Fact>
    Public Sub OpenProject_RefusesAProfessionalFileAndAsksForAMissingCustomer()
        Run(Of OpenRulesScript)(
            Sub(s)
                Assert.True(s.RefusedStaysOnMain)
                Assert.Equal({"Normal Model"}, s.OfferedCustomers)
                Assert.Equal("Normal", s.ChosenCustomer)
            End Sub)
    End Sub
#End Region

#Region "9. Quick quotation"
    ''' <summary>
    ''' Opens a quick quotation from the main window and closes it unchanged. It then counts the
    ''' listed projects to show that nothing was added.
    ''' </summary>
    Public Class QuotationScript
        Inherits WizardScript
        Public Property MainHidden As Boolean
        Public Property OutdoorUnits As Integer
        ''' <summary>
        ''' Starts at -1, so the test's expected 0 fails if the last step never ran.
        ''' </summary>
        Public Property RowsAfter As Integer = -1

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Main Is Nothing Then Return False
                    ClickLater(Main, "QuotationNewToolStripButton")
                    Return True
                Case 1
                    Dim window As SimpleEstimateWindow = Find(Of SimpleEstimateWindow)()
                    If window Is Nothing Then Return False
                    ' Recorded while the estimate window is open, as in the open-project test.
                    MainHidden = Main Is Nothing
                    ' A new quotation is expected to start with exactly one outdoor setting.
                    OutdoorUnits = window.Parameter.Settings.OutdoorSettings.Count
                    ' Exit is clicked directly rather than through Leave. No reply step follows,
                    ' because an unchanged quotation is expected to close without a question.
                    ClickLater(window, "FileExitToolStripMenuItem")
                    Return True
                Case Else
                    If Main Is Nothing Then Return False
                    ' Read once the main window is back. It must still be 0 for an untouched
                    ' quotation.
                    RowsAfter = ProjectSheet.MaxRows
                    Return ExitProgram()
            End Select
        End Function
    End Class

    ''' <summary>A quotation starts with one outdoor unit; left unchanged it adds no project.</summary>
    <Fact>
    Public Sub QuickQuotation_OpensTheEstimateWindowWithOneOutdoorUnit()
        Run(Of QuotationScript)(
            Sub(s)
                Assert.True(s.MainHidden)
                Assert.Equal(1, s.OutdoorUnits)
                Assert.Equal(0, s.RowsAfter)
            End Sub)
    End Sub
#End Region

#Region "23. Choose design method"
    Public Class MethodScript
        Inherits WizardScript
        Public Property MethodStepClosed As Boolean
        Public Property SavedSelection As Midarel.SystemSelection

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 3 Then Return OpenNewProject(index)
            Select Case index
                Case 3
                    Return ChooseMethod("PipingRadioButton")
                Case 4
                    Dim window As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                    If window Is Nothing Then Return False
                    MethodStepClosed = Find(Of SystemSelectWindow)() Is Nothing
                    Return Leave(window)
                Case Else
                    If Main Is Nothing Then Return False
                    SavedSelection = ReadSettings(ProjectFile()).SystemSetting.SystemSelection
                    Return ExitProgram()
            End Select
        End Function
    End Class

    ''' <summary>"Piping diagram" opens the relay-panel step, and the project keeps that method.</summary>
    <Fact>
    Public Sub ChooseDesignMethod_PipingDiagramOpensTheRelayPanelStep()
        Run(Of MethodScript)(
            Sub(s)
                Assert.True(s.MethodStepClosed)
                Assert.Equal(Midarel.SystemSelection.RelayPanelMode, s.SavedSelection)
            End Sub)
    End Sub
#End Region

#Region "24. Save project / close a step; 25. Quick estimate"
    ''' <summary>Fills the quick estimate: names, and quantity units of the named indoor capacity.</summary>
    Public MustInherit Class EstimateScript
        Inherits WizardScript

        ''' <summary>
        ''' Finds the first row whose header in row-header column 1 is the model name. Adding 3
        ''' moves to that model's quantity row: if "4-way cassette" heads row 8, the quantity goes
        ''' into row 11.
        ''' </summary>
        Protected Shared Sub EnterIndoorUnits(ByVal window As SimpleEstimateWindow, ByVal model As String, ByVal capacity As String, ByVal quantity As Integer)
            Dim units As ElTabelle.Sheet = Sheet(window, "IndoorEstimateUnitSheet")
            ' Each model takes four rows (cooling, sensible, heating, quantity); each capacity a column.
            Dim row As Integer = Enumerable.Range(0, units.MaxRows).First(Function(r) units.RowHeaders(1, r).Caption = model) + 3
            ' The capacity code, such as "071", is matched against the captions in column-header
            ' row 0. Either First call throws when the model or the capacity isn't on the sheet.
            Dim column As Integer = Enumerable.Range(0, units.MaxColumns).First(Function(c) units.ColumnHeaders(c, 0).Caption = capacity)
            ' The sheet is indexed column first, then row. The quantity is written straight into
            ' the cell.
            units(column, row).Value = quantity
        End Sub

        ''' <summary>
        ''' The index argument is unused. The step waits for the main window, then queues a new
        ''' quotation.
        ''' </summary>
        Protected Shared Function OpenQuotation(ByVal index As Integer) As Boolean
            If Main Is Nothing Then Return False
            ClickLater(Main, "QuotationNewToolStripButton")
            Return True
        End Function
    End Class

    Public Class EstimateCapacityScript
        Inherits EstimateScript
        Public Property IndoorUnits As Integer
        Public Property OutdoorModel As String
        Public Property CoolingCapacity As String

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    Return OpenQuotation(index)
                Case 1
                    Dim window As SimpleEstimateWindow = Find(Of SimpleEstimateWindow)()
                    If window Is Nothing Then Return False
                    ' 4 x 7.1 kW is more than the 22.4 kW outdoor unit offered first.
                    EnterIndoorUnits(window, "4-way cassette", "071", 4)
                    ' The indoor list of the window's settings is counted. Four units entered as
                    ' one quantity are expected to give four entries.
                    IndoorUnits = window.Parameter.Settings.ZoneSetting.GetIndoorList(True).Count
                    Dim outdoor As ElTabelle.Sheet = Sheet(window, "OutdoorEstimateSheet")
                    ' Rows 3 and 14 of the outdoor sheet's first column hold the selected model
                    ' and its cooling capacity. The test expects "OU-100" and "28".
                    OutdoorModel = outdoor(0, 3).Text
                    CoolingCapacity = outdoor(0, 14).Text
                    ClickLater(window, "FileExitToolStripMenuItem")
                    Return True
                Case 2
                    ' Message 3: save the changed project? No.
                    Return Reply(DialogResult.No)
                Case Else
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>Entering indoor units selects an outdoor capacity that covers them.</summary>
    <Fact>
    Public Sub QuickEstimate_SelectsAnOutdoorCapacityForTheEnteredIndoorUnits()
        Run(Of EstimateCapacityScript)(
            Sub(s)
                Assert.Equal(4, s.IndoorUnits)
                Assert.Equal("OU-100", s.OutdoorModel)
                Assert.Equal("28", s.CoolingCapacity)
            End Sub)
    End Sub

    ''' <summary>
    ''' Saves a quotation, changes it, closes it with saving, and then opens it again from the main
    ''' window. Each stage is checked against the file on disk.
    ''' </summary>
    Public Class SaveScript
        Inherits EstimateScript
        Public Property SavedUnits As Integer
        Public Property VersionQuestion As Boolean
        Public Property ClosedUnits As Integer
        Public Property Names As String()
        Public Property Reopened As String
        Public Property ReopenedUnits As Integer

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    Return OpenQuotation(index)
                Case 1
                    Dim window As SimpleEstimateWindow = Find(Of SimpleEstimateWindow)()
                    If window Is Nothing Then Return False
                    ' The first cell of the system sheet is the project name. The test later
                    ' expects the main window to list "Quote".
                    Sheet(window, "SystemEstimateSheet")(0, 0).Value = "Quote"
                    Sheet(window, "SystemEstimateSheet")(0, 1).Value = "Customer"
                    EnterIndoorUnits(window, "4-way cassette", "028", 2)
                    ' Save asks message 3 first. That message is answered in step 2.
                    ClickLater(window, "SaveToolStripButton")
                    Return True
                Case 2
                    ' Message 3: save the project? OK.
                    Return Reply(DialogResult.OK)
                Case 3
                    Dim window As SimpleEstimateWindow = Find(Of SimpleEstimateWindow)()
                    ' Waits until the window reports the project as saved before the file is read.
                    If Not window.IsSaved Then Return False
                    ' The file is read straight after the save, so it must hold the 2 units
                    ' entered before it.
                    SavedUnits = ReadSettings(window.CurrentHistory.FilePath).ZoneSetting.GetIndoorList(True).Count
                    ' Raising the quantity to 3 leaves the window with unsaved changes, which
                    ' makes closing ask message 3 again.
                    EnterIndoorUnits(window, "4-way cassette", "028", 3)
                    ClickLater(window, "FileExitToolStripMenuItem")
                    Return True
                Case 4
                    ' Message 3 on closing: save the changes? Yes.
                    Return Reply(DialogResult.Yes)
                Case 5
                    ' Message 22: save as a new version? No.
                    VersionQuestion = Reply(DialogResult.No)
                    Return VersionQuestion
                Case 6
                    If Main Is Nothing Then Return False
                    ' Compared in the test with the name entered in the system sheet.
                    Names = PropertyNames()
                    ' Single also checks that declining a new version left exactly one history
                    ' entry. That entry must hold the 3 units saved on closing.
                    ClosedUnits = ReadSettings(Main.Parameter.Project.HistoryCollection.Single().FilePath).ZoneSetting.GetIndoorList(True).Count
                    ' Opened again with Operation > Next.
                    SelectRow(0)
                    ClickLater(Main, "OperationNextToolStripMenuItem")
                    Return True
                Case 7
                    Dim window As BaseWindow = Find(Of BaseWindow)()
                    ' Find can return the main window itself, so the step waits for another
                    ' window. Its type name shows which step reopened.
                    If window Is Nothing OrElse window Is Main Then Return False
                    Reopened = window.GetType().Name
                    ReopenedUnits = window.Parameter.Settings.ZoneSetting.GetIndoorList(True).Count
                    Return Leave(window)
                Case Else
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>Save writes the project; closing with changes saves them and lists the project, which opens again in the estimate window.</summary>
    <Fact>
    Public Sub SaveAndClose_WriteTheProjectAndListItInTheMainWindow()
        Run(Of SaveScript)(
            Sub(s)
                Assert.Equal(2, s.SavedUnits)
                Assert.True(s.VersionQuestion)
                Assert.Equal(3, s.ClosedUnits)
                Assert.Equal({"Quote"}, s.Names)
                Assert.Equal("SimpleEstimateWindow", s.Reopened)
                Assert.Equal(3, s.ReopenedUnits)
            End Sub)
    End Sub
#End Region

#Region "34. Design master"
    ''' <summary>
    ''' Opens the design master and tries to switch to the connection tab with no indoor unit
    ''' entered. It then records the message shown and the tab the wizard stays on.
    ''' </summary>
    Public Class MasterScript
        Inherits WizardScript
        ''' <summary>
        ''' Starts at -1, so the expected 0 proves the tab was read after the refusal.
        ''' </summary>
        Public Property TabAfterRefusal As Integer = -1
        Public Property Message As Boolean

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 3 Then Return OpenNewProject(index)
            Select Case index
                Case 3
                    Return ChooseMethod("DesignRadioButton")
                Case 4
                    Dim window As DesignMasterWindow = Find(Of DesignMasterWindow)()
                    If window Is Nothing Then Return False
                    ' The user clicks the connection tab with no indoor unit entered.
                    Dim tabs As TabControl = Control(Of TabControl)(window, "MainTabControl")
                    ' Tab 1 is the connection tab. SelectedIndex is set on the UI thread through
                    ' BeginInvoke, just as a user's tab click would arrive.
                    window.BeginInvoke(New Action(Sub() tabs.SelectedIndex = 1))
                    Return True
                Case 5
                    ' Stored so the test can assert that the refusal message appeared and was
                    ' answered.
                    Message = Reply(DialogResult.OK)
                    Return Message
                Case 6
                    Dim window As DesignMasterWindow = Find(Of DesignMasterWindow)()
                    ' Message forms are matched by type name. The step waits until none is open,
                    ' so the tab is read only after the message has closed.
                    If Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "MessageBoxForm") Then Return False
                    TabAfterRefusal = Control(Of TabControl)(window, "MainTabControl").SelectedIndex
                    Return Leave(window)
                Case Else
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>"Design mode" opens the tabbed wizard, which won't move on without an indoor unit.</summary>
    <Fact>
    Public Sub DesignMaster_StaysOnTheIndoorTabUntilAnIndoorUnitExists()
        Run(Of MasterScript)(
            Sub(s)
                Assert.True(s.Message)
                Assert.Equal(0, s.TabAfterRefusal)
            End Sub)
    End Sub
#End Region

#Region "35. Relay panel mode"
    ''' <summary>
    ''' Opens the relay-panel step, draws and saves one system, and changes the cooling temperature.
    ''' It then opens the information view, leaves the step and checks for the thumbnail file
    ''' written beside the project.
    ''' </summary>
    Public Class RelayScript
        Inherits WizardScript
        Public Property Thumbnails As Integer
        Public Property CoolingTemperature As Decimal?
        Public Property RelayUnsaved As Boolean
        Public Property InformationRows As Integer
        Public Property ThumbnailFile As Boolean

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 3 Then Return OpenNewProject(index)
            Select Case index
                Case 3
                    Return ChooseMethod("PipingRadioButton")
                Case 4
                    Dim relay As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing Then Return False
                    ' Create opens the drawing editor that is handled in step 5.
                    ClickLater(relay, "CreateToolStripButton")
                    Return True
                Case 5
                    ' The drawing editor starts a system; the user picks another outdoor type and saves it.
                    Dim draw As SimpleDrawWindow = Find(Of SimpleDrawWindow)()
                    If draw Is Nothing Then Return False
                    ' The outdoor type is chosen by setting SelectedValue on the combo box inside
                    ' the tool strip item.
                    CType(Item(draw, "OutdoorTypeToolStripComboBox"), ToolStripComboBox).ComboBox.SelectedValue = 16
                    ClickLater(draw, "SaveToolStripButton")
                    Return True
                Case 6
                    ' Answers with OK the message that saving the drawing shows.
                    Return Reply(DialogResult.OK)
                Case 7
                    Dim draw As SimpleDrawWindow = Find(Of SimpleDrawWindow)()
                    ' Exit is queued only once the drawing reports itself saved.
                    If Not draw.IsSaved Then Return False
                    ClickLater(draw, "FileExitToolStripMenuItem")
                    Return True
                Case 8
                    Dim relay As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing Then Return False
                    ' Each drawn system adds one control to this panel. The single system saved
                    ' above is expected to give 1.
                    Thumbnails = Control(Of FlowLayoutPanel)(relay, "OutdoorFlowLayoutPanel").Controls.Count
                    ClickLater(relay, "TemperatureToolStripButton")
                    Return True
                Case 9
                    Dim temperature As TemperatureWindow = Find(Of TemperatureWindow)()
                    If temperature Is Nothing Then Return False
                    Control(Of NumericUpDown)(temperature, "CoolNumericUpDown").Value = 33
                    ClickLater(temperature, "SaveToolStripButton")
                    ' Save and Exit are queued in this order, so the new value of 33 is saved
                    ' before the window closes.
                    ClickLater(temperature, "FileExitToolStripMenuItem")
                    Return True
                Case 10
                    Dim relay As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                    ' Waits until the temperature window has closed and the relay window is the
                    ' one left.
                    If relay Is Nothing OrElse Find(Of TemperatureWindow)() IsNot Nothing Then Return False
                    CoolingTemperature = relay.Parameter.Settings.SystemSetting.CoolingTemperature
                    ' The test expects the temperature change to leave the relay step unsaved,
                    ' even though the temperature window saved.
                    RelayUnsaved = Not relay.IsSaved
                    ' The system's check view beside the thumbnail.
                    ClickLater(relay, "InformationToolStripButton")
                    Return True
                Case 11
                    Dim information As InformationDisplayDialog = Find(Of InformationDisplayDialog)()
                    If information Is Nothing Then Return False
                    ' The check sheet is expected to have at least one row for the drawn system.
                    InformationRows = Sheet(information, "CheckSheet").MaxRows
                    information.Close()
                    ' Leave saves the relay step without asking, so the thumbnail file exists when
                    ' the next step looks for it.
                    Return Leave(Find(Of SimpleRelayWindow)())
                Case Else
                    If Main Is Nothing Then Return False
                    ' The extension is removed and "_1.thm" appended: a project file X.abc gives
                    ' X_1.thm. The file is checked on disk once the main window is back.
                    ThumbnailFile = File.Exists(Path.ChangeExtension(ProjectFile(), Nothing) & "_1.thm")
                    Return ExitProgram()
            End Select
        End Function
    End Class

    ''' <summary>A drawn system shows as a thumbnail; the temperature and information windows work on it.</summary>
    <Fact>
    Public Sub RelayPanel_ShowsTheDrawnSystemAndItsTemperatures()
        Run(Of RelayScript)(
            Sub(s)
                Assert.Equal(1, s.Thumbnails)
                Assert.Equal(33D, s.CoolingTemperature)
                Assert.True(s.RelayUnsaved)
                Assert.True(s.InformationRows > 0)
                Assert.True(s.ThumbnailFile)
            End Sub)
    End Sub
#End Region

#Region "39. Per-project price list"
    ''' <summary>
    ''' Writes two outdoor prices into the master list, opens a quotation and its price list, and
    ''' records whether the project's own database exists and which rows it holds.
    ''' </summary>
    Public Class PriceScript
        Inherits WizardScript
        Public Property ProjectDatabase As Boolean
        Public Property Rows As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Main Is Nothing Then Return False
                    ' The master list prices both outdoor units of the catalogue.
                    Dim master = Midarel.St.Price.Models.GatewayFactory.Create()
                    ' Initialize runs before Merge, so the two records are added to a prepared
                    ' master list.
                    master.Initialize()
                    master.Merge({New Midarel.St.Price.Models.PriceDataRecord With {.Category = Midarel.St.Price.DeviceCategory.Outdoor, .ModelName = "OU-80", .Type = "VRF heat pump", .Horsepower = 8, .Price = 12950},
                                  New Midarel.St.Price.Models.PriceDataRecord With {.Category = Midarel.St.Price.DeviceCategory.Outdoor, .ModelName = "OU-100", .Type = "VRF heat pump", .Horsepower = 10, .Price = 15800}})
                    ' The quotation is opened only after the master prices are in place, so the
                    ' project's price list can take them when it is created.
                    ClickLater(Main, "QuotationNewToolStripButton")
                    Return True
                Case 1
                    Dim window As SimpleEstimateWindow = Find(Of SimpleEstimateWindow)()
                    If window Is Nothing Then Return False
                    ClickLater(window, "ToolPriceListToolStripMenuItem")
                    Return True
                Case 2
                    Dim prices As PriceListWindow = Find(Of PriceListWindow)()
                    If prices Is Nothing Then Return False
                    ' The project's database is looked for in the local user application-data
                    ' folder under its ProjectGuid plus ".db".
                    ProjectDatabase = File.Exists(Path.Combine(Midarel.Common.Util.AppUtils.GetLocalUsersAppDataPath(), prices.ProjectGuid & ".db"))
                    ' Single throws unless the "all" tab holds exactly one sheet.
                    Dim all As ElTabelle.Sheet = Control(Of TabPage)(prices, "AllTabPage").Controls.OfType(Of ElTabelle.Sheet)().Single()
                    ' Each row is recorded as column 2's text and column 4's text joined by a
                    ' space. The test expects only "OU-80 12950", so OU-100's master price must
                    ' not be copied.
                    Rows = Enumerable.Range(0, all.MaxRows).Select(Function(r) all(2, r).Text & " " & all(4, r).Text).ToArray()
                    ' The price list is closed directly. Step 3 then closes the quotation.
                    prices.Close()
                    Return True
                Case 3
                    ' No reply step follows, because closing the unchanged quotation is expected
                    ' to ask nothing. The next step only waits for the main window.
                    ClickLater(Find(Of SimpleEstimateWindow)(), "FileExitToolStripMenuItem")
                    Return True
                Case Else
                    Return ExitFromMain()
            End Select
        End Function
    End Class

    ''' <summary>The project's own price list gets the master prices of the models the project uses.</summary>
    <Fact>
    Public Sub ProjectPriceList_CopiesTheMasterPricesOfTheProjectsModels()
        Run(Of PriceScript)(
            Sub(s)
                Assert.True(s.ProjectDatabase)
                Assert.Equal({"OU-80 12950"}, s.Rows)
            End Sub)
    End Sub
#End Region

End Class
