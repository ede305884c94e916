Imports System.IO
Imports Midarel.St
Imports Midarel.St.UI.Forms.Control

''' <summary>
''' The unit jobs of the design steps (indoor list, indoor unit data, connection to outdoor units,
''' electric current, BMS settings) and the legacy dialogs, each run from the program's start.
''' </summary>
Public Class UnitJobTests

    ''' <summary>A script given as a list of steps; each returns True when it is done.</summary>
    Public MustInherit Class UnitScript
        Inherits ProgramScript

        ''' <summary>
        ''' Filled on the first call to RunStep and then reused. The Steps iterator therefore runs
        ''' exactly once, and the locals its lambdas capture (window, clicked, dialog, heat) are
        ''' shared by every step built in that run.
        ''' </summary>
        Private _steps As List(Of Func(Of Boolean))

        ''' <summary>
        ''' Each function is one step and returns False while its condition is not yet met. Because
        ''' ToList runs the whole iterator at once, any If or For Each in an override is decided
        ''' when the list is built, not when a step runs.
        ''' </summary>
        Protected MustOverride Function Steps() As IEnumerable(Of Func(Of Boolean))

        ''' <summary>
        ''' An index past the last step gives False. Otherwise the step at that index is called and
        ''' its own result is returned.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            ' The list is materialised here rather than enumerated each time. Re-enumerating would
            ' create new lambdas with fresh captured locals, and values set by one step would be
            ' lost to the next.
            If _steps Is Nothing Then _steps = Steps().ToList()
            Return index < _steps.Count AndAlso _steps(index)()
        End Function

        ''' <summary>
        ''' This is looked up again on every read, so it is Nothing until the main window exists and
        ''' after it closes. Steps test it with IsNot Nothing before they use it.
        ''' </summary>
        Protected Shared ReadOnly Property Main As MainWindow
            Get
                Return Find(Of MainWindow)()
            End Get
        End Property

        ''' <summary>The visible inner window of a design-master page.</summary>
        Protected Shared Function Page(Of T As Form)() As T
            ' Pages are hosted as non-top-level forms inside the design master. Requiring Visible
            ' and Not TopLevel picks the page that is shown, and excludes a separate top-level
            ' window of the same type. It gives Nothing while no such page is shown.
            Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.TopLevel)
        End Function

        ''' <summary>A click that may open a modal dialog is posted, so the dialog runs its loop after the step.</summary>
        Protected Shared Function ClickLater(ByVal target As ToolStripItem) As Boolean
            ' BeginInvoke queues PerformClick on the strip's message loop, so the step returns
            ' True before any modal ShowDialog starts. A direct click would block the step until
            ' the dialog closed.
            target.Owner.BeginInvoke(New Action(AddressOf target.PerformClick))
            Return True
        End Function

        ''' <summary>
        ''' This is a synchronous click for items that open no modal dialog. Its effect, such as a
        ''' new row, is already visible to the next step.
        ''' </summary>
        Protected Shared Function Click(ByVal target As ToolStripItem) As Boolean
            target.PerformClick()
            Return True
        End Function

        ''' <summary>An item of the design master's own strips, where the shown page's items are merged.</summary>
        Protected Shared Function MasterItem(ByVal name As String) As ToolStripItem
            Dim master As DesignMasterWindow = Find(Of DesignMasterWindow)()
            ' The strips are searched in all child controls. They are kept only when FindForm is
            ' the master itself, so a hosted page's own strip of the same name is skipped. First
            ' throws if no item has the name, so a missing item fails the run at once rather than
            ' hanging a step.
            Return master.Controls.Find("MasterToolStrip", True).Concat(master.Controls.Find("MasterMenuStrip", True)).OfType(Of ToolStrip)().
                Where(Function(strip) strip.FindForm() Is master).
                SelectMany(Function(strip) AllItems(strip.Items)).First(Function(i) i.Name = name)
        End Function

        ''' <summary>
        ''' This walks an item collection and every drop-down below it. For a menu with File &gt;
        ''' Save, the result lists File first and then Save. Items at the same level come before
        ''' anything in their drop-downs.
        ''' </summary>
        Private Shared Function AllItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
            Dim list = items.Cast(Of ToolStripItem)()
            Return list.Concat(list.OfType(Of ToolStripDropDownItem)().SelectMany(Function(d) AllItems(d.DropDownItems)))
        End Function

        ''' <summary>
        ''' This is the row count of the named sheet on the form. Row-counting steps compare it
        ''' before and after an action.
        ''' </summary>
        Protected Shared Function Rows(ByVal form As Form, ByVal sheetName As String) As Integer
            Return Control(Of SettingSheet)(form, sheetName).MaxRows
        End Function

        ''' <summary>Clicks the tab of a design-master page (0 indoor list, 1 connection, 2 piping, 3 BMS).</summary>
        Protected Shared Function ShowPage(ByVal index As Integer) As Boolean
            ' Setting SelectedIndex switches the page synchronously. The page's form may still
            ' need a later step before Page finds it visible, which is why callers wait for it
            ' separately.
            Control(Of TabControl)(Find(Of DesignMasterWindow)(), "MainTabControl").SelectedIndex = index
            Return True
        End Function

        ''' <summary>Enters the number of copies in the open copy dialog and confirms; False while it is not open.</summary>
        Protected Shared Function ConfirmCopies(ByVal count As Integer) As Boolean
            ' The count is written to the NumericUpDown and OK is clicked directly. Both act on a
            ' dialog whose modal loop is already running, so no posting is needed here.
            Dim dialog As UnitCopyDialog = Find(Of UnitCopyDialog)()
            If dialog Is Nothing Then Return False
            Control(Of NumericUpDown)(dialog, "CopyNumericUpDown").Value = count
            Control(Of Button)(dialog, "OKActionButton").PerformClick()
            Return True
        End Function

        ''' <summary>A new project opened in the design master window (project list > Next > design mode > Next).</summary>
        Protected Shared Iterator Function OpenDesign() As IEnumerable(Of Func(Of Boolean))
            ' The first step waits for the main window. The create click is posted because it
            ' opens the modal ProjectDialog, which the next step fills in.
            Yield Function() Main IsNot Nothing AndAlso ClickLater(Item(Main, "OperationCreateProjectToolStripMenuItem"))
            Yield Function()
                      Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
                      If dialog Is Nothing Then Return False
                      Control(Of TextBox)(dialog, "PropertyNameTextBox").Text = "Office"
                      Control(Of ComboBox)(dialog, "CustomerNameComboBox").Text = "Customer"
                      Return ClickLater(Item(dialog, "SaveToolStripButton"))
                  End Function
            Yield Function()
                      ' This waits until the project dialog has closed after Save. Clicking Next
                      ' while it was still open would act on the wrong window.
                      If Find(Of ProjectDialog)() IsNot Nothing Then Return False
                      Return ClickLater(Item(Main, "OperationNextToolStripMenuItem"))
                  End Function
            ' Find is called twice on purpose. The first call only gates the click, so the step
            ' waits while the system selection window is not yet open.
            Yield Function() Find(Of SystemSelectWindow)() IsNot Nothing AndAlso ClickLater(Item(Find(Of SystemSelectWindow)(), "NextToolStripButton"))
            ' Done only once the indoor list page is visible inside the design master. Every step
            ' that follows assumes the master and this page exist.
            Yield Function() Page(Of IndoorListWindow)() IsNot Nothing
        End Function

        ''' <summary>Operation > Create Indoor Unit: a cassette for 6.5 kW cooling / 6.8 kW heating, saved and closed.</summary>
        Protected Shared Iterator Function AddIndoor() As IEnumerable(Of Func(Of Boolean))
            ' The create item lives on the master's merged strips, which is why MasterItem is used
            ' rather than Item on the page. The click is posted because the unit dialog is modal.
            Yield Function() ClickLater(MasterItem("OperationCreateToolStripMenuItem"))
            Yield Function()
                      Dim dialog As IndoorUnitDialog = Find(Of IndoorUnitDialog)()
                      If dialog Is Nothing Then Return False
                      FillIndoor(dialog)
                      Return ClickLater(Item(dialog, "SaveToolStripButton"))
                  End Function
            ' Save was posted in the previous step, so exit is posted after it. The dialog then
            ' handles Save before Exit.
            Yield Function() ClickLater(Item(Find(Of IndoorUnitDialog)(), "FileExitToolStripMenuItem"))
            ' Waits until the dialog is gone, so the next script part sees only the list page.
            Yield Function() Find(Of IndoorUnitDialog)() Is Nothing
        End Function

        ''' <summary>Chooses the cassette model and enters the pipe lengths and the required capacities.</summary>
        Protected Shared Sub FillIndoor(ByVal dialog As IndoorUnitDialog)
            ' The cassette radio button is chosen first. The sheet values below are then entered
            ' against that model.
            Control(Of RadioButton)(dialog, "IndoorRadioButton01").Checked = True
            Dim sheet As SettingSheet = Control(Of SettingSheet)(dialog, "IndoorDataSheet")
            ' Column 0 rows 16, 17 and 19 each get 10.0. Only these rows are filled in column 0.
            For Each row In {16, 17, 19}
                sheet.SetValue(0, row, 10.0)
            Next
            ' Column 1 gets 6.5, 4.5 and 6.8 in rows 13 to 15. The 6.5 and 6.8 values are the
            ' cooling and heating figures named in the summary.
            sheet.SetValue(1, 13, 6.5)
            sheet.SetValue(1, 14, 4.5)
            sheet.SetValue(1, 15, 6.8)
        End Sub

        ''' <summary>Closes the design window without saving, back to the project list, and File > Exit there.</summary>
        Protected Shared Iterator Function Quit() As IEnumerable(Of Func(Of Boolean))
            ' The master's Close is posted, so the save question it raises runs in its own loop
            ' after this step returns True.
            Yield Function()
                      Dim master As DesignMasterWindow = Find(Of DesignMasterWindow)()
                      master.BeginInvoke(New Action(AddressOf master.Close))
                      Return True
                  End Function
            ' Message 3: save the changes? No.
            Yield Function() Not Reply(DialogResult.No) AndAlso ExitProgram()
        End Function

        ''' <summary>File > Save on the design master once <paramref name="ready" />, answering the save question; then hands the project as written to <paramref name="saved" />.</summary>
        Protected Shared Iterator Function SaveDesign(ByVal ready As Func(Of Boolean), ByVal saved As Action(Of Midarel.Entity.Settings)) As IEnumerable(Of Func(Of Boolean))
            ' Shared by both steps below. It holds when Save was last clicked, so the second step
            ' can tell how long the project has stayed unsaved.
            Dim clicked As Date
            Yield Function()
                      ' The time is taken on every try, even while ready() is still False. The
                      ' five-second wait therefore counts from the try that actually clicked.
                      clicked = Date.Now
                      Return ready() AndAlso ClickLater(MasterItem("FileSaveToolStripMenuItem"))
                  End Function
            Yield Function()
                      ' Message 3: save the project? OK.
                      If Reply(DialogResult.OK) Then Return False
                      Dim master As DesignMasterWindow = Find(Of DesignMasterWindow)()
                      If Not master.IsSaved Then
                          ' Under Mono a click posted while the closed dialog's loop still runs can be lost; it is repeated.
                          If Date.Now - clicked > TimeSpan.FromSeconds(5) Then clicked = Date.Now : ClickLater(MasterItem("FileSaveToolStripMenuItem"))
                          ' Still unsaved, so the step is not done. It is tried again until
                          ' IsSaved turns True.
                          Return False
                      End If
                      ' The project is read back from the file the master saved to. This way the
                      ' callback sees the saved data rather than the in-memory settings.
                      saved(New Midarel.St.Manager.SettingManager().Read(master.CurrentHistory.FilePath))
                      Return True
                  End Function
        End Function

        ''' <summary>File > Exit on the project list, once it is back and the design windows are gone.</summary>
        Protected Shared Function ExitProgram() As Boolean
            ' The program may only be exited when the main window exists and it is the only open
            ' form. Any design window or dialog still open means False, and the step waits.
            If Main Is Nothing OrElse Application.OpenForms.Count > 1 Then Return False
            ' The exit question (message 2) is one the user can switch off in the settings.
            Main.Parameter.Project.IgnoreProjectConfirmMessage = True
            ' Posted, because exit may still raise a message box of its own. The flag set above is
            ' meant to keep the exit question from appearing.
            Return ClickLater(Item(Main, "FileExitToolStripMenuItem"))
        End Function
    End Class

    Private Shared Sub Run(Of T As UnitScript)(ByVal check As Action(Of T))
        ' The Parameter.xml file in the data folder is deleted before each run, so settings kept
        ' by an earlier run are not read. File.Delete raises no error when the file does not
        ' exist.
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(check)
    End Sub

#Region "26 indoor unit list"
    ''' <summary>
    ''' Records the list's row count after each indoor-list action and the model chosen for the
    ''' first unit.
    ''' </summary>
    Public Class IndoorListScript
        Inherits UnitScript
        ''' <summary>
        ''' One entry is added per action, in order. The test joins them with spaces and compares
        ''' the result as one string.
        ''' </summary>
        Public Property Counts As New List(Of Integer)
        Public Property Model As String

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign().Concat(AddIndoor())
                Yield s
            Next
            ' Set by the first step below and then read by counted. Both lambdas share this
            ' variable because the step list is built once.
            Dim window As IndoorListWindow = Nothing
            ' Each action is done once the row count has changed; the count is then noted.
            Dim counted = Function() As Boolean
                              Dim count As Integer = Rows(window, "IndoorUnitSheet")
                              ' An unchanged count means the last action has not taken effect yet.
                              ' Returning False makes the step wait, and counting only on a change
                              ' stops a count from being recorded twice.
                              If Counts.Count > 0 AndAlso Counts.Last() = count Then Return False
                              Counts.Add(count)
                              Return True
                          End Function
            Yield Function()
                      window = Page(Of IndoorListWindow)()
                      Model = Control(Of SettingSheet)(window, "IndoorUnitSheet").GetText(Sheets.IndoorListEditor.Columns.ModelName, 0)
                      ' The first count is 1 after AddIndoor, and Copy is posted next. The counts
                      ' that follow trace as 2 after the copy, 4 after copying twice, 2 after
                      ' undo, 4 after redo, and 3 after the delete.
                      Return counted() AndAlso ClickLater(MasterItem("OperationCopyToolStripMenuItem"))
                  End Function
            Yield Function() counted() AndAlso ClickLater(MasterItem("OperationMultiCopyToolStripMenuItem"))
            ' Two copies are entered, which takes the list from 2 to 4 rows. The next counted step
            ' waits for that 4.
            Yield Function() ConfirmCopies(2)
            Yield Function() counted() AndAlso Click(MasterItem("UndoToolStripButton"))
            Yield Function() counted() AndAlso Click(MasterItem("RedoToolStripButton"))
            Yield Function() counted() AndAlso ClickLater(MasterItem("OperationDeleteToolStripMenuItem"))
            ' Reply presumably reports True once it has answered the delete question with Yes.
            ' After that the next step can count.
            Yield Function() Reply(DialogResult.Yes)
            ' The last step is counted itself. It waits until the delete has taken the count off 4
            ' and then records 3.
            Yield counted
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job26_IndoorUnitsAreCreatedCopiedUndoneAndDeleted()
        Run(Of IndoorListScript)(
            Sub(s)
                ' the automatic capacity for 6.5 / 6.8 kW
                Assert.Equal("IC-71", s.Model)
                ' create, copy, copy twice, undo, redo, delete the selected row
                Assert.Equal("1 2 4 2 4 3", String.Join(" ", s.Counts))
            End Sub)
    End Sub

    ''' <summary>
    ''' Closes the connection page through its own strip, then checks that the master's menu and
    ''' buttons still act on the indoor list.
    ''' </summary>
    Public Class ClosedPageScript
        Inherits UnitScript
        Public Property Counts As New List(Of Integer)

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign().Concat(AddIndoor())
                Yield s
            Next
            ' File > Exit on the connection page's own strip closes that page alone.
            Yield Function() ShowPage(1)
            ' Uses Item on the page's own strip, not MasterItem. Exit here therefore closes only
            ' the connection page and not the master.
            Yield Function() Page(Of UnitConnectionWindow)() IsNot Nothing AndAlso ClickLater(Item(Page(Of UnitConnectionWindow)(), "FileExitToolStripMenuItem"))
            ' Waits for the page to be gone before switching back to the indoor list page.
            Yield Function() Page(Of UnitConnectionWindow)() Is Nothing AndAlso ShowPage(0)
            For Each s In AddIndoor()
                Yield s
            Next
            Yield Function()
                      ' The list holds 2 rows here, one unit from each AddIndoor.
                      Counts.Add(Rows(Page(Of IndoorListWindow)(), "IndoorUnitSheet"))
                      ' This is a synchronous click on the master's copy button. The copy is
                      ' already in the list when the next step counts 3.
                      Return Click(MasterItem("CopyToolStripButton"))
                  End Function
            Yield Function()
                      ' This is the row count right after the copy. The test expects 3 if the
                      ' button still reaches the indoor list.
                      Counts.Add(Rows(Page(Of IndoorListWindow)(), "IndoorUnitSheet"))
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job26_TheIndoorListMenuAndButtonsWorkAfterTheConnectionPageIsClosed()
        ' create from the master's menu, then copy from its tool strip
        Run(Of ClosedPageScript)(Sub(s) Assert.Equal("2 3", String.Join(" ", s.Counts)))
    End Sub
#End Region

#Region "27 connection"
    ''' <summary>Two indoor units, then the connection page with one new outdoor unit (main pipe 20 m).</summary>
    Public MustInherit Class ConnectionScript
        Inherits UnitScript

        ''' <summary>
        ''' Looked up again on each read, so it is Nothing while another page is shown.
        ''' </summary>
        Protected Shared ReadOnly Property Window As UnitConnectionWindow
            Get
                Return Page(Of UnitConnectionWindow)()
            End Get
        End Property

        Protected Shared Function Sheet(ByVal name As String) As SettingSheet
            Return Control(Of SettingSheet)(Window, name)
        End Function

        ''' <summary>
        ''' Builds two indoor units and then one outdoor unit on the connection page. Any copies are
        ''' added in between.
        ''' </summary>
        Protected Shared Iterator Function OpenConnection(Optional ByVal copies As Integer = 0) As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign().Concat(AddIndoor()).Concat(AddIndoor())
                Yield s
            Next
            ' Decided when the step list is built, not when a step runs. With 0 copies the three
            ' copy steps are not in the list at all.
            If copies > 0 Then
                Yield Function() ClickLater(MasterItem("OperationMultiCopyToolStripMenuItem"))
                Yield Function() ConfirmCopies(copies)
                ' Waits until the copies are in the list. With copies = 3 the list must reach 2 +
                ' 3 = 5 rows.
                Yield Function() Rows(Page(Of IndoorListWindow)(), "IndoorUnitSheet") = 2 + copies
            End If
            Yield Function() ShowPage(1)
            Yield Function() Window IsNot Nothing AndAlso ClickLater(MasterItem("OperationCreateToolStripMenuItem"))
            Yield Function()
                      Dim dialog As OutdoorUnitDialog = Find(Of OutdoorUnitDialog)()
                      If dialog Is Nothing Then Return False
                      Dim details As SettingSheet = Control(Of SettingSheet)(dialog, "OutdoorUnitSheet")
                      ' Column 0 rows 15 and 16 both get 20.0 before Save. These are the only
                      ' values changed in the outdoor unit dialog.
                      details.SetValue(0, 15, 20.0)
                      details.SetValue(0, 16, 20.0)
                      Return ClickLater(Item(dialog, "SaveToolStripButton"))
                  End Function
            Yield Function() ClickLater(Item(Find(Of OutdoorUnitDialog)(), "FileExitToolStripMenuItem"))
            Yield Function() Find(Of OutdoorUnitDialog)() Is Nothing
        End Function

        ''' <summary>Selects the first selectable indoor unit and presses the connect button.</summary>
        Protected Shared Function ConnectFirst() As Boolean
            ' Runs against the page's current sheets. It returns True at once, and later steps
            ' read the result.
            Sheet("SelectableSheet").SetSelectedRange(0, 0)
            Control(Of Button)(Window, "AddButton").PerformClick()
            Return True
        End Function

        ''' <summary>
        ''' Reads row 0 of the outdoor sheet. Only one outdoor unit is created, so row 0 is always
        ''' that unit.
        ''' </summary>
        Protected Shared Function OutdoorText(ByVal column As Integer) As String
            Return Sheet("OutdoorSheet").GetText(column, 0)
        End Function
    End Class

    ''' <summary>
    ''' Connects one indoor unit, notes the outdoor model and rate, then lowers the heating
    ''' temperature and undoes the change.
    ''' </summary>
    Public Class ConnectionJobScript
        Inherits ConnectionScript
        Public Property Outdoor As String
        Public Property Lists As String
        Public Property Ratio As String
        ''' <summary>
        ''' Three entries: [0] before the change, [1] at -10 and [2] after undo. Entries [1] and [2]
        ''' stay Nothing until their steps run.
        ''' </summary>
        Public Property Heating As String()
        Public Property Capacity As String()

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            Yield Function()
                      Outdoor = OutdoorText(Sheets.OutdoorListEditor.Columns.CapacityRank)
                      Return ConnectFirst()
                  End Function
            ' A colder heating design temperature lowers the corrected outdoor capacity; undo restores it.
            Dim heat As NumericUpDown = Nothing
            ' With two indoor units and one connected, this reads "1/1" as connected/selectable.
            Yield Function()
                      Lists = Sheet("ConnectedSheet").MaxRows & "/" & Sheet("SelectableSheet").MaxRows
                      Ratio = OutdoorText(Sheets.OutdoorListEditor.Columns.ConnectRate)
                      heat = Control(Of NumericUpDown)(Window, "HeatNumericUpDown")
                      Heating = {heat.Text, Nothing, Nothing}
                      Capacity = {OutdoorText(Sheets.OutdoorListEditor.Columns.CapacitySize), Nothing, Nothing}
                      ' The value is set on the control. The next step checks the settings to see
                      ' whether the page has taken it over.
                      heat.Value = -10
                      Return True
                  End Function
            Yield Function()
                      ' Waits until the setting holds -10. Reading the capacity earlier could
                      ' still give the old value.
                      If Window.Parameter.Settings.SystemSetting.HeatingTemperature <> -10 Then Return False
                      Capacity(1) = OutdoorText(Sheets.OutdoorListEditor.Columns.CapacitySize)
                      Heating(1) = heat.Text
                      ' A synchronous undo. By the next step the heating text and capacity are
                      ' back to their first values.
                      Return Click(MasterItem("OperationUndoToolStripMenuItem"))
                  End Function
            Yield Function()
                      Capacity(2) = OutdoorText(Sheets.OutdoorListEditor.Columns.CapacitySize)
                      Heating(2) = heat.Text
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job27_AnOutdoorUnitIsCreatedConnectedAndRecalculated()
        Run(Of ConnectionJobScript)(
            Sub(s)
                Assert.Equal("OU-80", s.Outdoor)
                Assert.Equal("1/1", s.Lists)
                Assert.Equal("31%", s.Ratio)
                Assert.Equal({"6.0", "-10.0", "6.0"}, s.Heating)
                Assert.NotEqual(s.Capacity(0), s.Capacity(1))
                Assert.Equal(s.Capacity(0), s.Capacity(2))
            End Sub)
    End Sub

    ''' <summary>The only outdoor unit, deleted through Operation > Delete.</summary>
    Public Class OutdoorDeleteScript
        Inherits ConnectionScript
        Public Property Enabled As Boolean
        ''' <summary>
        ''' Starts at -1 so that a run which never reached the count step cannot pass as 0 rows.
        ''' </summary>
        Public Property Left As Integer = -1

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            Yield Function()
                      Enabled = MasterItem("OperationDeleteToolStripMenuItem").Enabled
                      ' If Delete is disabled, the step ends at once without clicking. The
                      ' following reply step is then skipped by the same flag.
                      Return Not Enabled OrElse ClickLater(MasterItem("OperationDeleteToolStripMenuItem"))
                  End Function
            ' Reached only when the delete was posted. Reply answers its question with Yes.
            Yield Function() Not Enabled OrElse Reply(DialogResult.Yes)
            Yield Function()
                      ' The outdoor row count after the delete. The test expects 0, because the
                      ' only unit is gone.
                      Left = Sheet("OutdoorSheet").MaxRows
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    ' The top row cannot move up, yet it can be deleted.
    <Fact>
    Public Sub OutdoorUnit_TheTopRowIsDeletedFromTheOperationMenu()
        Run(Of OutdoorDeleteScript)(
            Sub(s)
                Assert.True(s.Enabled)
                Assert.Equal(0, s.Left)
            End Sub)
    End Sub

    ''' <summary>A copy of the outdoor unit, moved up in the outdoor unit dialog, then the project saved.</summary>
    Public Class OutdoorOrderScript
        Inherits ConnectionScript
        ''' <summary>
        ''' The outdoor unit numbers in the order they were saved, joined with spaces.
        ''' </summary>
        Public Property Order As String

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            ' A synchronous copy of the selected outdoor unit. The outdoor sheet then holds two
            ' rows.
            Yield Function() Click(MasterItem("OperationCopyToolStripMenuItem"))
            Yield Function()
                      ' Selects the copy in the second row before Edit, so the dialog opens on
                      ' that unit.
                      Sheet("OutdoorSheet").SetSelectedRange(1, 1)
                      Return ClickLater(MasterItem("OperationEditToolStripMenuItem"))
                  End Function
            Yield Function() Find(Of OutdoorUnitDialog)() IsNot Nothing AndAlso Click(Item(Find(Of OutdoorUnitDialog)(), "UpToolStripButton"))
            Yield Function() ClickLater(Item(Find(Of OutdoorUnitDialog)(), "FileExitToolStripMenuItem"))
            ' The save waits until the outdoor dialog has closed. The callback then takes the unit
            ' numbers from the file in saved order, for example "2 1" when the copy moved above
            ' the first unit.
            Dim saving = SaveDesign(Function() Find(Of OutdoorUnitDialog)() Is Nothing,
                                    Sub(settings) Order = String.Join(" ", settings.OutdoorSettings.Select(Function(o) o.No)))
            For Each s In saving.Concat(Quit())
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub OutdoorUnitDialog_UpMovesTheUnitAndTheSavedOrderFollows()
        Run(Of OutdoorOrderScript)(Sub(s) Assert.Equal("2 1", s.Order))
    End Sub
#End Region

#Region "connection rules"
    Public Class CapacityRuleScript
        Inherits ConnectionScript
        ''' <summary>
        ''' One entry is added per call of note, so Models and Connected always have the same
        ''' length.
        ''' </summary>
        Public Property Models As New List(Of String)
        Public Property Connected As New List(Of Integer)
        Public Property Refused As Boolean

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            ' Five 2.5 HP indoor units: the two of the connection page and three copies.
            For Each s In OpenConnection(3)
                Yield s
            Next
            ' Records the outdoor model and the connected row count at that moment.
            Dim note = Function() As Boolean
                           Models.Add(OutdoorText(Sheets.OutdoorListEditor.Columns.CapacityRank))
                           Connected.Add(Sheet("ConnectedSheet").MaxRows)
                           Return True
                       End Function
            ' Four units (10 HP) overload the 8 HP model, so the automatic capacity moves to 10 HP.
            Yield Function()
                      ' Selects the first four selectable units at once and adds them. That is 4 ×
                      ' 2.5 = 10 HP.
                      Sheet("SelectableSheet").SetSelectedRange(0, 3)
                      Control(Of Button)(Window, "AddButton").PerformClick()
                      Return note()
                  End Function
            ' The fifth (12.5 HP) is more than the largest model takes at its 100 % rate: refused, nothing changes.
            Yield Function() ConnectFirst()
            ' While Reply reports answering the refusal message, the step is not done and Refused
            ' is set. Once no message is left, the step ends only if the refusal was seen, and
            ' note then records the state as unchanged.
            Yield Function()
                      ' The refusal is shown as a message (605), answered OK.
                      If Not Reply(DialogResult.OK) Then Return Refused AndAlso note()
                      ' Setting Refused and returning False lets the next try find no message, and
                      ' then take the note.
                      Refused = True
                      Return False
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub OutdoorCapacityFollowsTheConnectedUnitsUpToTheLargestModel()
        Run(Of CapacityRuleScript)(
            Sub(s)
                Assert.Equal({"OU-100", "OU-100"}, s.Models)
                Assert.Equal({4, 4}, s.Connected)
                Assert.True(s.Refused)
            End Sub)
    End Sub

    Public Class TemperatureCheckScript
        Inherits UnitScript
        Public Property Messages As String()

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign()
                Yield s
            Next
            ' The texts the connection page shows for an empty or out-of-range temperature.
            Yield Function()
                      ' Builds the condition from the indoor list page's current settings. The
                      ' messages are then worded from those settings, not from fixed text.
                      Dim condition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Page(Of IndoorListWindow)().Parameter.Settings)
                      ' The messages come back in the order of the two IDs: the
                      ' empty-cooling-temperature text first, then the out-of-range text.
                      Messages = {MessageID.NoInputCoolingTemperature, MessageID.OutOfRageTemperature}.Select(Function(id) TemperatureStrings.GetSpecificString(id, condition)).ToArray()
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub TheTemperatureChecksOfTheConnectionPageHaveTheirMessages()
        Run(Of TemperatureCheckScript)(
            Sub(s) Assert.Equal({"Enter an outdoor cooling temperature from -5 to 46 °C.",
                                 "The outdoor temperature must be from -5 to 46 for cooling and from -20 to 15 for heating (°C)."}, s.Messages))
    End Sub
#End Region

#Region "30 electric current"
    Public Class ElectricCurrentScript
        Inherits ConnectionScript
        Public Property Model As String
        Public Property Shown As String
        Public Property Stored As String

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            ' Yielded twice because each call connects the first selectable unit. After both
            ' calls, the two indoor units are connected.
            Yield AddressOf ConnectFirst
            Yield AddressOf ConnectFirst
            ' The piping page's Tool > Electric Current, for the selected outdoor unit.
            Yield Function() ShowPage(2)
            ' The piping page must be shown before its Tool > Electric Current item is clicked.
            ' The click is posted because the dialog is modal.
            Yield Function() Page(Of UnitConnectionDrawWindow)() IsNot Nothing AndAlso ClickLater(MasterItem("ToolElectricCurrentToolStripMenuItem"))
            Yield Function()
                      Dim dialog As ElectricCurrentDialog = Find(Of ElectricCurrentDialog)()
                      If dialog Is Nothing Then Return False
                      Dim outdoor As SettingSheet = Control(Of SettingSheet)(dialog, "OutdoorElectricCurrentSheet")
                      Dim indoor As SettingSheet = Control(Of SettingSheet)(dialog, "IndoorElectricCurrentSheet")
                      Model = Control(Of Label)(dialog, "OutdoorModelNameLabel").Text
                      ' Joined with &, so 25.0 and 2.0 become "25 2".
                      Shown = outdoor.GetValue(Of Double)(0, Sheets.OutdoorElectricCurrentEditor.Rows.ProtectionDeviceSize) & " " &
                              indoor.GetValue(Of Double)(0, Sheets.IndoorElectricCurrentEditor.Rows.TotalMinimumCircuit)
                      ' The wire size is given as text and the protection size as a number. The
                      ' stored check reads them back as "5.5 16".
                      outdoor.SetValue(0, Sheets.OutdoorElectricCurrentEditor.Rows.WireSize, "5.5")
                      indoor.SetValue(0, Sheets.IndoorElectricCurrentEditor.Rows.ProtectionDeviceSize, 16.0)
                      Control(Of Button)(dialog, "OKActionButton").PerformClick()
                      Return True
                  End Function
            ' Once the dialog has closed, the values are read from the master's settings for the
            ' first outdoor unit, so the check sees what OK stored.
            Yield Function()
                      If Find(Of ElectricCurrentDialog)() IsNot Nothing Then Return False
                      ' Taken from the master's in-memory settings. The project is not saved in
                      ' this script.
                      Dim current = Find(Of DesignMasterWindow)().Parameter.Settings.OutdoorSettings(0).ElectricCurrent
                      Stored = current.OutdoorWireSize & " " & current.IndoorProtectionDeviceSize
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job30_TheElectricCurrentDialogShowsAndStoresTheValues()
        Run(Of ElectricCurrentScript)(
            Sub(s)
                Assert.Equal("OU-80", s.Model)
                ' outdoor breaker from the catalogue, total minimum circuit of the two connected indoor units
                Assert.Equal("25 2", s.Shown)
                Assert.Equal("5.5 16", s.Stored)
            End Sub)
    End Sub
#End Region

#Region "31 central controller / BMS"
    Public Class BmsScript
        Inherits ConnectionScript
        Public Property BmsChoices As String()
        Public Property Systems As Integer
        Public Property Saved As String
        Public Property Menu As String
        Public Property SaveEnabled As Boolean

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            Yield AddressOf ConnectFirst
            Yield AddressOf ConnectFirst
            Yield Function() ShowPage(3)
            ' A touch-screen BMS and one central controller, connected to the outdoor system.
            Yield Function()
                      ' The BMS page is found among the hosted pages. The step waits until tab 3
                      ' has shown it.
                      Dim bmsPage As BmsSettingDialog = Page(Of BmsSettingDialog)()
                      If bmsPage Is Nothing Then Return False
                      ' The top-level texts of the master's main menu strip, joined with spaces.
                      ' The test compares them to "&File &Operation &Tool &Help" to see that the
                      ' page's menus were merged.
                      Menu = String.Join(" ", Find(Of DesignMasterWindow)().MainMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                      SaveEnabled = MasterItem("FileSaveToolStripMenuItem").Enabled
                      Dim bms As ComboBox = Control(Of ComboBox)(bmsPage, "BmsComboBox")
                      ' The combo box items are expected to be ResourceItem instances. Their
                      ' Content texts are what the test counts.
                      BmsChoices = bms.Items.Cast(Of VALRIVIA.Framework.Globalization.Localizer.ResourceItem)().Select(Function(i) i.Content).ToArray()
                      ' Index 1 is the second of the two choices. The saved check expects it to be
                      ' stored as TouchScreen.
                      bms.SelectedIndex = 1
                      Control(Of NumericUpDown)(bmsPage, "CentralNumericUpDown").Value = 1
                      Dim settingButton As Button = Control(Of Button)(bmsPage, "CentralSettingButton")
                      ' Posted on the page, because the setting button opens the modal controller
                      ' dialog.
                      bmsPage.BeginInvoke(New Action(AddressOf settingButton.PerformClick))
                      Return True
                  End Function
            Yield Function()
                      Dim dialog As ControllerSettingDialog = Find(Of ControllerSettingDialog)()
                      If dialog Is Nothing Then Return False
                      Dim systemSheet As SettingSheet = Control(Of SettingSheet)(dialog, "ConnectSystemSheet")
                      Systems = systemSheet.MaxRows
                      ' A simulated mouse click on column 1 of the first system row. The saved
                      ' controller then lists one connected system.
                      ClickCell(systemSheet, 1, 0)
                      Control(Of Button)(dialog, "OKActionButton").PerformClick()
                      Return True
                  End Function
            ' The save waits until the controller dialog has closed. The saved string is then the
            ' BMS kind, the number of central settings, and the systems connected to the first
            ' one, for example "TouchScreen 1 1".
            Dim saving = SaveDesign(Function() Find(Of ControllerSettingDialog)() Is Nothing,
                                    Sub(settings)
                                        Dim central = settings.CentralControllerSetting
                                        Saved = central.BmsSystem.ToString() & " " & central.CentralSettings.Count & " " & central.CentralSettings(0).ConnectSystemCollection.Count
                                    End Sub)
            For Each s In saving.Concat(Quit())
                Yield s
            Next
        End Function

        ''' <summary>A left click on a cell, as the sheet receives it from the mouse.</summary>
        Private Shared Sub ClickCell(ByVal sheet As SettingSheet, ByVal column As Integer, ByVal row As Integer)
            ' These flags reach the sheet's non-public instance members.
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' CellBounds is a non-public method of the sheet's base type. Calling it by reflection
            ' gives the cell's rectangle in the sheet's own coordinates.
            Dim bounds As Rectangle = CType(GetType(GrapeCity.Win.ElTabelle.Sheet).GetMethod("CellBounds", flags).Invoke(sheet, {column, row}), Rectangle)
            ' Clicks at the cell's centre using integer division. For example, a cell at X 100,
            ' width 50, Y 20 and height 18 is clicked at (125, 29).
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2, 0)
            ' Down and then up are sent, in that order, with the same arguments. The sheet handles
            ' the pair as a single left click.
            For Each name In {"OnMouseDown", "OnMouseUp"}
                GetType(GrapeCity.Win.ElTabelle.Sheet).GetMethod(name, flags).Invoke(sheet, {e})
            Next
        End Sub
    End Class

    <Fact>
    Public Sub Job31_ABmsAndACentralControllerAreSetAndSaved()
        Run(Of BmsScript)(
            Sub(s)
                Assert.Equal(2, s.BmsChoices.Length)
                Assert.Equal(1, s.Systems)
                Assert.Equal("TouchScreen 1 1", s.Saved)
                ' The page's menus merge into the master's, as the other pages' do.
                Assert.Equal("&File &Operation &Tool &Help", s.Menu)
                ' The connection's changes are still to be saved when the page is shown.
                Assert.True(s.SaveEnabled)
            End Sub)
    End Sub
#End Region

#Region "38 indoor unit data"
    Public Class IndoorDataScript
        Inherits UnitScript
        Public Property Counts As New List(Of Integer)
        Public Property CopyEnabled As Boolean
        Public Property NewUnit As String
        Public Property ToolMenu As String()
        Public Property Missed As String()

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign()
                Yield s
            Next
            ' Set when the unit dialog opens. The dialog stays open across the steps, because File
            ' > Save does not close it.
            Dim dialog As IndoorUnitDialog = Nothing
            ' Same rule as in the indoor list script: a row count is recorded only once it differs
            ' from the last recorded one.
            Dim counted = Function() As Boolean
                              Dim count As Integer = Rows(Page(Of IndoorListWindow)(), "IndoorUnitSheet")
                              If Counts.Count > 0 AndAlso Counts.Last() = count Then Return False
                              Counts.Add(count)
                              Return True
                          End Function
            Yield Function() ClickLater(MasterItem("OperationCreateToolStripMenuItem"))
            Yield Function()
                      dialog = Find(Of IndoorUnitDialog)()
                      If dialog Is Nothing Then Return False
                      FillIndoor(dialog)
                      ' Saves through the File menu. The dialog stays open so that its copy and
                      ' create items can be used next.
                      Return ClickLater(Item(dialog, "FileSaveToolStripMenuItem"))
                  End Function
            ' The saved unit can be copied once, then twice through the copy dialog.
            Yield Function()
                      ' Read after the save, when the copy button should be enabled for the saved
                      ' unit.
                      CopyEnabled = Item(dialog, "CopyToolStripButton").Enabled
                      ToolMenu = CType(Item(dialog, "ToolToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().Select(Function(i) i.Name).ToArray()
                      ' Missed holds the result of Unreachable for the dialog's MasterToolStrip.
                      ' The test expects it to be empty.
                      Missed = Unreachable(dialog, "MasterToolStrip")
                      Return counted() AndAlso ClickLater(Item(dialog, "OperationCopyToolStripMenuItem"))
                  End Function
            Yield Function() counted() AndAlso ClickLater(Item(dialog, "OperationMultiCopyToolStripMenuItem"))
            Yield Function() ConfirmCopies(2)
            ' Create starts a blank unit numbered after the list.
            Yield Function() counted() AndAlso ClickLater(Item(dialog, "OperationCreateToolStripMenuItem"))
            ' After four rows the new unit shows "5" in the first cell and an empty second cell,
            ' giving "5:".
            Yield Function()
                      Dim sheet As SettingSheet = Control(Of SettingSheet)(dialog, "IndoorDataSheet")
                      NewUnit = sheet.GetText(0, 0) & ":" & sheet.GetText(0, 1)
                      Return ClickLater(Item(dialog, "FileExitToolStripMenuItem"))
                  End Function
            Yield Function() Find(Of IndoorUnitDialog)() Is Nothing
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job38_TheUnitDialogSavesCopiesAndStartsANewUnit()
        Run(Of IndoorDataScript)(
            Sub(s)
                Assert.True(s.CopyEnabled)
                Assert.Contains("ToolSubmittalDocumentToolStripMenuItem", s.ToolMenu)
                Assert.Empty(s.Missed)
                Assert.Equal("1 2 4", String.Join(" ", s.Counts))
                Assert.Equal("5:", s.NewUnit)
            End Sub)
    End Sub

    Public Class UnsavedUnitScript
        Inherits UnitScript
        Public Property Texts As New List(Of String)

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenDesign()
                Yield s
            Next
            ' A filled-in unit closed with File > Exit before it is saved; the question is answered Yes.
            Yield Function() ClickLater(MasterItem("OperationCreateToolStripMenuItem"))
            Yield Function()
                      Dim dialog As IndoorUnitDialog = Find(Of IndoorUnitDialog)()
                      If dialog Is Nothing Then Return False
                      FillIndoor(dialog)
                      Return ClickLater(Item(dialog, "FileExitToolStripMenuItem"))
                  End Function
            ' Texts collects the message text shown on File > Exit. The test expects exactly the
            ' save question.
            Yield Function() Acknowledge(Texts)
            Yield Function() Find(Of IndoorUnitDialog)() Is Nothing
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub Job38_ClosingAnUnsavedUnitAsksToSaveIt()
        Run(Of UnsavedUnitScript)(Sub(s) Assert.Equal({"The unit data has been changed. Do you want to save it?"}, s.Texts))
    End Sub

    ''' <summary>Both unit dialogs opened on a saved unit: a new name, Save, and the unit is changed, none added.</summary>
    Public Class UnitEditScript
        Inherits ConnectionScript
        Public Property Indoors As String
        Public Property Outdoors As String

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            ' The outdoor unit on the connection page (name in row 1), then the first indoor unit (row 2).
            For Each pageIndex As Integer In {1, 0}
                ' Declared inside the loop, so each pass's lambdas work with their own dialog.
                Dim dialog As Form = Nothing
                ' The tab is switched and Edit is posted in the same step. Edit then acts on the
                ' page that was just shown.
                Yield Function() ShowPage(pageIndex) AndAlso ClickLater(MasterItem("OperationEditToolStripMenuItem"))
                Yield Function()
                          ' Whichever unit dialog Edit opened is used. The outdoor dialog is
                          ' looked for first, and the indoor dialog is used when it is absent.
                          dialog = If(CType(Find(Of OutdoorUnitDialog)(), Form), Find(Of IndoorUnitDialog)())
                          If dialog Is Nothing Then Return False
                          ' The row is 2 - pageIndex: row 1 for the outdoor unit on page 1, and
                          ' row 2 for the indoor unit on page 0.
                          Control(Of SettingSheet)(dialog, If(pageIndex = 1, "OutdoorUnitSheet", "IndoorDataSheet")).SetValue(0, 2 - pageIndex, If(pageIndex = 1, "OU-B2", "Lab-B2"))
                          Return ClickLater(Item(dialog, "SaveToolStripButton"))
                      End Function
                Yield Function() ClickLater(Item(dialog, "FileExitToolStripMenuItem"))
                ' Waits for disposal, so the next pass's Find cannot pick up the dialog just
                ' closed.
                Yield Function() dialog.IsDisposed
            Next
            Yield Function()
                      Dim settings = Find(Of DesignMasterWindow)().Parameter.Settings
                      ' Joined with commas. The unnamed second indoor unit leaves a trailing
                      ' comma, as in "Lab-B2,".
                      Indoors = String.Join(",", settings.ZoneSetting.GetIndoorList().Select(Function(u) u.UnitName))
                      Outdoors = String.Join(",", settings.OutdoorSettings.Select(Function(u) u.UnitName))
                      Return True
                  End Function
            For Each s In Quit()
                Yield s
            Next
        End Function
    End Class

    <Fact>
    Public Sub EditedUnitsAreChangedNotAddedAgain()
        Run(Of UnitEditScript)(
            Sub(s)
                Assert.Equal("OU-B2", s.Outdoors)
                ' the first indoor unit renamed, the second still unnamed
                Assert.Equal("Lab-B2,", s.Indoors)
            End Sub)
    End Sub
#End Region

#Region "40 legacy dialogs"
    Public Class LegacyScript
        Inherits ConnectionScript
        Public Property OptionModel As String
        Public Property BmsChoices As Integer
        ''' <summary>
        ''' Both start at -1, so a step that never ran cannot pass as a real count.
        ''' </summary>
        Public Property ControllerSystems As Integer = -1
        Public Property RelayRows As Integer = -1

        Protected Overrides Iterator Function Steps() As IEnumerable(Of Func(Of Boolean))
            For Each s In OpenConnection()
                Yield s
            Next
            ' Both indoor units are connected before the legacy dialogs are opened.
            Yield AddressOf ConnectFirst
            Yield AddressOf ConnectFirst
            ' The indoor unit dialog's Optional Setting opens the option list for the edited unit.
            Yield Function() ShowPage(0)
            Yield Function() Page(Of IndoorListWindow)() IsNot Nothing AndAlso ClickLater(MasterItem("OperationEditToolStripMenuItem"))
            Yield Function() Find(Of IndoorUnitDialog)() IsNot Nothing AndAlso ClickLater(Item(Find(Of IndoorUnitDialog)(), "OperationOptionalSettingToolStripMenuItem"))
            Yield Function()
                      Dim dialog As OptionalSelectDialog = Find(Of OptionalSelectDialog)()
                      If dialog Is Nothing Then Return False
                      OptionModel = Control(Of Label)(dialog, "ModelNameLabel").Text
                      Control(Of Button)(dialog, "OKActionButton").PerformClick()
                      Return True
                  End Function
            ' Exit is posted only after the option list has closed. It then raises the message
            ' answered in the next step.
            Yield Function() Find(Of OptionalSelectDialog)() Is Nothing AndAlso ClickLater(Item(Find(Of IndoorUnitDialog)(), "FileExitToolStripMenuItem"))
            ' Message 500: keep the unsaved option choice? No.
            Yield Function() Not Reply(DialogResult.No) AndAlso Find(Of IndoorUnitDialog)() Is Nothing
            ' The old BMS step, created on the designed project as the old wizard did.
            Dim options As OutputOptionDialog = Nothing
            Yield Function()
                      Dim master As DesignMasterWindow = Find(Of DesignMasterWindow)()
                      ' Built directly on the master's parameter and history, with IsSaved set to
                      ' True. Show with the master as owner keeps it modeless, so the steps that
                      ' follow can still run.
                      options = New OutputOptionDialog With {.Parameter = master.Parameter, .CurrentHistory = master.CurrentHistory, .IsSaved = True}
                      options.Show(master)
                      Return True
                  End Function
            Yield Function()
                      ' Waits until the dialog is actually visible before its controls are read.
                      If Not options.Visible Then Return False
                      BmsChoices = Control(Of ComboBox)(options, "BmsComboBox").Items.Count
                      Control(Of NumericUpDown)(options, "CentralNumericUpDown").Value = 1
                      Dim settingButton As Button = Control(Of Button)(options, "CentralSettingButton")
                      ' Posted, because the setting button opens the modal controller dialog.
                      options.BeginInvoke(New Action(AddressOf settingButton.PerformClick))
                      Return True
                  End Function
            Yield Function()
                      Dim dialog As ControllerSettingDialog = Find(Of ControllerSettingDialog)()
                      If dialog Is Nothing Then Return False
                      ControllerSystems = Control(Of SettingSheet)(dialog, "ConnectSystemSheet").MaxRows
                      ' Cancel is used, so the controller setting is not stored. Only its system
                      ' count is kept.
                      Control(Of Button)(dialog, "CancelActionButton").PerformClick()
                      Return True
                  End Function
            ' Next: the old print / check step lists the outdoor system.
            Yield Function() Find(Of ControllerSettingDialog)() Is Nothing AndAlso ClickLater(Item(options, "NextToolStripButton"))
            Yield Function()
                      Dim output As OutputDialog = Find(Of OutputDialog)()
                      If output Is Nothing Then Return False
                      RelayRows = Control(Of SettingSheet)(output, "RelaySheet").MaxRows
                      ' The close is posted. The closing step and its save question then run after
                      ' this step returns.
                      output.BeginInvoke(New Action(AddressOf output.Close))
                      Return True
                  End Function
            ' Closing returns to the project list; message 3: save? No.
            Yield Function() Not Reply(DialogResult.No) AndAlso ExitProgram()
        End Function
    End Class

    <Fact>
    Public Sub Job40_TheLegacyDialogsOpenAndShowTheProject()
        Run(Of LegacyScript)(
            Sub(s)
                Assert.Contains("IC-71", s.OptionModel)
                Assert.Equal(2, s.BmsChoices)
                Assert.Equal(1, s.ControllerSystems)
                Assert.Equal(1, s.RelayRows)
            End Sub)
    End Sub
#End Region

End Class
