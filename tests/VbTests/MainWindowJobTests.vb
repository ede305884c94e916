Imports System.IO
Imports Midarel.St
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control

''' <summary>
''' The main window's jobs (project list: create, edit, copy, delete, import, export, change the
''' selection method, About), each driven from the program's start as a user does it.
''' </summary>
Public Class MainWindowJobTests

    ''' <summary>
    ''' What the scripts below share: clicks that open a modal dialog are posted, so the dialog runs
    ''' its own loop after the step; message boxes are answered as a user does.
    ''' </summary>
    Public MustInherit Class MainWindowScript
        Inherits ProgramScript

        ''' <summary>
        ''' Each read calls Find again instead of keeping the window, so a step sees the main window
        ''' as it is at that moment; callers treat Nothing as the window not being shown yet and
        ''' return False from the step.
        ''' </summary>
        Protected Shared ReadOnly Property Main As MainWindow
            Get
                Return Find(Of MainWindow)()
            End Get
        End Property

        ''' <summary>
        ''' Looked up by the control name "ProjectSheet" inside Main on every access, so Main must
        ''' be found first; a step that reads it several times repeats both lookups each time.
        ''' </summary>
        Protected Shared ReadOnly Property ProjectSheet As SettingSheet
            Get
                Return Control(Of SettingSheet)(Main, "ProjectSheet")
            End Get
        End Property

        ''' <summary>The property names of the project rows, top to bottom.</summary>
        Protected Shared Function PropertyNames() As String()
            ' The sheet is fetched once here so the row loop does not repeat the window and
            ' control lookups for every row.
            Dim sheet As SettingSheet = ProjectSheet
            ' Reads the property-name column for rows 0 to MaxRows - 1 in order, so two rows give
            ' a two-element array with the top row first and an empty sheet gives an empty array;
            ' the checks compare this against literal arrays such as {"Hotel", "Hotel1"}.
            Return Enumerable.Range(0, sheet.MaxRows).Select(Function(row) sheet.GetValue(Of String)(HistoryEditor.Columns.PropertyName, row)).ToArray()
        End Function

        ''' <summary>
        ''' Makes the given row current, with 0 as the position's other coordinate, then selects the
        ''' range from that row to the same row, so exactly one row is selected.
        ''' </summary>
        Protected Shared Sub SelectRow(ByVal row As Integer)
            ProjectSheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, row)
            ProjectSheet.SetSelectedRange(row, row)
        End Sub

        ''' <summary>Clicks an enabled item once the step has returned.</summary>
        Protected Shared Sub ClickLater(ByVal form As Form, ByVal name As String)
            ' The item is found by its control name, and a disabled item throws with that name, so
            ' the script stops at this step with a stated reason instead of sending a click that
            ' has no visible effect.
            Dim target As ToolStripItem = Item(form, name)
            If Not target.Enabled Then Throw New InvalidOperationException(name & " is disabled")
            ' BeginInvoke queues the click on the form's thread and returns at once; a direct
            ' PerformClick would not return until any modal dialog it opened was closed, so the
            ' step could not finish and no later step could answer that dialog.
            form.BeginInvoke(New Action(AddressOf target.PerformClick))
        End Sub

        ''' <summary>Fills the project dialog's two required fields and saves it.</summary>
        Protected Shared Function SaveProjectDialog(ByVal propertyName As String, ByVal customerName As String) As Boolean
            ' Returns False while the project dialog is not open yet, which is the case until the
            ' posted click that opens it has run.
            Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
            If dialog Is Nothing Then Return False
            Control(Of TextBox)(dialog, "PropertyNameTextBox").Text = propertyName
            ' Nothing leaves the customer combo box as the dialog filled it, which is how an edit
            ' keeps the project's customer; any other value, even an empty string, overwrites it.
            If customerName IsNot Nothing Then Control(Of ComboBox)(dialog, "CustomerNameComboBox").Text = customerName
            ' The save is posted too, so the step reports True once the click is queued, not once
            ' the save is done; later steps check for the result themselves.
            ClickLater(dialog, "SaveToolStripButton")
            Return True
        End Function

        ''' <summary>File > Exit, with the exit question (message 2) switched off as the settings allow.</summary>
        Protected Shared Function ExitProgram() As Boolean
            ' The flag on the live parameters is set before the click so the exit question does
            ' not appear; this click is direct rather than posted, so the exit runs within this
            ' step.
            Main.Parameter.Project.IgnoreProjectConfirmMessage = True
            Item(Main, "FileExitToolStripMenuItem").PerformClick()
            Return True
        End Function

        ''' <summary>A new project row named <paramref name="name" />; True once it shows.</summary>
        Protected Shared Function CreateProject(ByVal index As Integer, ByVal name As String) As Boolean
            ' Step 0 posts the Create Project click without using the name and reports False while
            ' the main window is missing; step 1, and any later index a caller passes, fills the
            ' dialog with the name and the fixed customer "Customer" and saves it.
            Select Case index
                Case 0
                    If Main Is Nothing Then Return False
                    ClickLater(Main, "OperationCreateProjectToolStripMenuItem")
                    Return True
                Case Else
                    Return SaveProjectDialog(name, "Customer")
            End Select
        End Function
    End Class

    ''' <summary>Starts the program afresh: no state file, so the initial parameters apply.</summary>
    Private Shared Sub Run(Of T As MainWindowScript)(ByVal check As Action(Of T))
        ' Deleting the saved parameters before each run makes every test start from the initial
        ' parameters, so rows made by an earlier test do not show; File.Delete raises no error
        ' when the file itself is absent.
        File.Delete(ParameterFile)
        ProgramDriver.Run(check)
    End Sub

    Private Shared ReadOnly Property ParameterFile As String
        Get
            ' The same file is read as text after the run to check what the program saved on exit.
            Return Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml")
        End Get
    End Property

    ''' <summary>An empty folder to export to and import from.</summary>
    Public Shared ReadOnly Property ExchangeFolder As String
        Get
            Return Path.Combine(ProgramDriver.ProgramFolder, "exchange")
        End Get
    End Property

    ''' <summary>
    ''' Deleting the whole folder and creating it again gives each import or export test an empty
    ''' folder, so files left by an earlier test cannot change the file list or the names the
    ''' program picks.
    ''' </summary>
    Private Shared Sub ClearExchangeFolder()
        If Directory.Exists(ExchangeFolder) Then Directory.Delete(ExchangeFolder, True)
        Directory.CreateDirectory(ExchangeFolder)
    End Sub

    Private Shared Function ReadSettings(ByVal filePath As String) As Midarel.Entity.Settings
        ' The project file is read through the program's own SettingManager, so the checks see the
        ' settings as the program loads them rather than raw XML; a new manager is made for each
        ' read.
        Return New Midarel.St.Manager.SettingManager().Read(filePath)
    End Function

#Region "1. Create project"
    Public Class CreateScript
        Inherits MainWindowScript
        ''' <summary>
        ''' Filled during step 2 and read by the check after the run; both stay Nothing if step 2 is
        ''' never passed.
        ''' </summary>
        Public Property Names As String()
        Public Property Files As String()

        ''' <summary>
        ''' Steps 0 and 1 create "Hotel"; step 2 reports False until the row shows, then records the
        ''' row names and the history's project file paths and exits; any index past 2 reports
        ''' False.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 2 Then Return CreateProject(index, "Hotel")
            If index > 2 OrElse ProjectSheet.MaxRows = 0 Then Return False
            Names = PropertyNames()
            Files = Main.Parameter.Project.HistoryCollection.Select(Function(h) h.FilePath).ToArray()
            Return ExitProgram()
        End Function
    End Class

    ''' <summary>
    ''' The sheet must show one row, the only history entry's file must hold the customer typed into
    ''' the dialog, and the saved parameter file must name that project file, so the history is
    ''' written out on exit.
    ''' </summary>
    <Fact>
    Public Sub CreateProject_AddsARowAndWritesTheProjectFile()
        Run(Of CreateScript)(
            Sub(s)
                Assert.Equal({"Hotel"}, s.Names)
                Assert.Equal("Customer", ReadSettings(s.Files.Single()).SystemSetting.CustomerName)
                Assert.Contains(s.Files.Single(), File.ReadAllText(ParameterFile))
            End Sub)
    End Sub

    ''' <summary>
    ''' Only the name typed in the first two steps differs; from step 2 on, CreateScript's steps run
    ''' unchanged, including its recording and its exit.
    ''' </summary>
    Public Class TrimmedNameScript
        Inherits CreateScript

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index < 2 Then Return CreateProject(index, " Hotel ")
            Return MyBase.RunStep(index)
        End Function
    End Class

    ' The name is kept without the spaces around it, as the check for a repeated name reads it.
    <Fact>
    Public Sub CreateProject_KeepsThePropertyNameTrimmed()
        Run(Of TrimmedNameScript)(Sub(s) Assert.Equal({"Hotel"}, s.Names))
    End Sub

    Public Class ColourScript
        Inherits MainWindowScript
        Public Property Colour As String
        Public Property RowColour As Integer
        ''' <summary>
        ''' Kept from step 1 so step 2 can reach the popup holding it through its Parent, without
        ''' searching the open forms again.
        ''' </summary>
        Private _selector As Control

        ''' <summary>
        ''' Step 0 opens the dialog, step 1 opens the colour popup, step 2 clicks in the popup and
        ''' saves, and step 3 waits for the dialog to close and a row to show, then records the
        ''' saved colour name and the row's background.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    Return CreateProject(index, "Hotel")
                Case 1
                    ' A click on the colour swatch opens the colour popup.
                    Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
                    If dialog Is Nothing Then Return False
                    _selector = Control(Of Control)(dialog, "CategoriesColorSelector")
                    Dim swatch As PictureBox = Control(Of PictureBox)(dialog, "CategoriesColorPictureBox")
                    ' Raise is given the name of the protected OnClick method and empty event
                    ' arguments, so the swatch reacts as to a click with no real mouse.
                    Raise(swatch, "OnClick", EventArgs.Empty)
                    Return True
                Case 2
                    ' The user clicks near the popup's top right corner, on whatever the popup shows there.
                    Dim popup As Control = _selector.Parent
                    ' Reports False while the popup is missing or hidden, since the click from
                    ' step 1 has to take effect first.
                    If popup Is Nothing OrElse Not popup.Visible Then Return False
                    ' The point is in the popup's client coordinates, 4 pixels in from the right
                    ' edge and 4 down from the top; for a client width of 200 that is (196, 4).
                    ' GetChildAtPoint returns the direct child under it, or Nothing.
                    Dim target As Control = popup.GetChildAtPoint(New Point(popup.ClientSize.Width - 4, 4))
                    If target IsNot Nothing Then
                        ' A MouseEventArgs location is relative to the control receiving it, so
                        ' the popup point goes to screen coordinates and then to the child's own;
                        ' with the child's client area starting at (150, 0) in the popup, (196, 4)
                        ' becomes (46, 4).
                        Dim at As Point = target.PointToClient(popup.PointToScreen(New Point(popup.ClientSize.Width - 4, 4)))
                        Raise(target, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0))
                    End If
                    ' The dialog is saved whether or not a child was found there, so the script
                    ' always goes on to step 3.
                    Return SaveProjectDialog("Hotel", "Customer")
                Case 3
                    If Find(Of ProjectDialog)() IsNot Nothing OrElse ProjectSheet.MaxRows = 0 Then Return False
                    Colour = Main.Parameter.Project.HistoryCollection.Single().CategoriesColorName
                    ' ToArgb reduces the row background to one integer so it can be compared with
                    ' the saved colour name after ColorTranslator translates it.
                    RowColour = ProjectSheet.Rows(0).BackColor.ToArgb()
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub CreateProject_TheColourPickedInThePopupColoursTheRow()
        Run(Of ColourScript)(
            Sub(s)
                ' Colours are compared as ARGB integers because Color equality also compares
                ' whether a colour is named, and FromHtml can return a named colour; this first
                ' check shows the saved colour is not white.
                Assert.NotEqual(Color.White.ToArgb(), ColorTranslator.FromHtml(s.Colour).ToArgb())
                Assert.Equal(ColorTranslator.FromHtml(s.Colour).ToArgb(), s.RowColour)
                ' The trailing "<" ties the match to the end of the element's text, so a saved
                ' value that only begins with the recorded name does not pass.
                Assert.Contains("<CategoriesColorName>" & s.Colour & "<", File.ReadAllText(ParameterFile))
            End Sub)
    End Sub
#End Region

#Region "2. Edit project"
    Public Class EditScript
        Inherits MainWindowScript
        Public Property Names As String()
        Public Property Files As String()

        ''' <summary>
        ''' Step 2 waits for the row and posts Edit Project without selecting a row first; step 3
        ''' renames the project and passes Nothing for the customer, so the combo box keeps what the
        ''' dialog loaded; step 4 waits for the dialog to close before recording.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ClickLater(Main, "OperationEditProjectToolStripMenuItem")
                    Return True
                Case 3
                    Return SaveProjectDialog("Hotel North", Nothing)
                Case 4
                    If Find(Of ProjectDialog)() IsNot Nothing Then Return False
                    Names = PropertyNames()
                    Files = Main.Parameter.Project.HistoryCollection.Select(Function(h) h.FilePath).ToArray()
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub EditProject_RewritesTheRowAndTheProjectFile()
        Run(Of EditScript)(
            Sub(s)
                ' The sheet and the project file must both show the new name; a second history
                ' entry would make Files.Single throw, so the edit must change the existing entry
                ' rather than add one.
                Assert.Equal({"Hotel North"}, s.Names)
                Assert.Equal("Hotel North", ReadSettings(s.Files.Single()).SystemSetting.PropertyName)
            End Sub)
    End Sub

    ''' <summary>A project with a colour picked in the popup, opened again with Edit Project.</summary>
    Public Class EditColourScript
        Inherits ColourScript
        ''' <summary>
        ''' ARGB of the swatch background as the reopened dialog shows it.
        ''' </summary>
        Public Property SwatchColour As Integer

        ''' <summary>
        ''' Steps 0 to 2 are ColourScript's: create, open the popup, pick and save; the later steps
        ''' replace its exit with a second look at the dialog.
        ''' </summary>
        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0 To 2
                    Return MyBase.RunStep(index)
                Case 3
                    ' Same wait as ColourScript's step 3, but instead of exiting it keeps the
                    ' saved colour name and reopens the project with Edit Project.
                    If Find(Of ProjectDialog)() IsNot Nothing OrElse ProjectSheet.MaxRows = 0 Then Return False
                    Colour = Main.Parameter.Project.HistoryCollection.Single().CategoriesColorName
                    ClickLater(Main, "OperationEditProjectToolStripMenuItem")
                    Return True
                Case 4
                    Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
                    If dialog Is Nothing Then Return False
                    SwatchColour = Control(Of PictureBox)(dialog, "CategoriesColorPictureBox").BackColor.ToArgb()
                    ' Step 5 waits for this posted exit to close the dialog before the program is
                    ' exited.
                    ClickLater(dialog, "FileExitToolStripMenuItem")
                    Return True
                Case 5
                    If Find(Of ProjectDialog)() IsNot Nothing Then Return False
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub EditProject_TheSwatchShowsTheProjectsColour()
        Run(Of EditColourScript)(
            Sub(s)
                Assert.NotEqual(Color.White.ToArgb(), ColorTranslator.FromHtml(s.Colour).ToArgb())
                ' The swatch must show the colour of the saved name, compared as ARGB values for
                ' the same reason as in the creation test.
                Assert.Equal(ColorTranslator.FromHtml(s.Colour).ToArgb(), s.SwatchColour)
            End Sub)
    End Sub
#End Region

#Region "3. Copy project"
    Public Class CopyScript
        Inherits MainWindowScript
        Public Property Names As String()
        Public Property Files As String()
        Public Property CopiedThumbnails As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ' The relay-panel windows leave one thumbnail per outdoor unit beside the project file.
                    Dim source As String = Main.Parameter.Project.HistoryCollection.Single().FilePath
                    ' For a project file "X.sfc" the loop writes empty files "X_1.thm" and
                    ' "X_12.thm" beside it; ChangeExtension with Nothing drops the extension and
                    ' its dot.
                    For Each no In {1, 12}
                        File.WriteAllText(Path.ChangeExtension(source, Nothing) & "_" & no & ".thm", "")
                    Next
                    ' The thumbnails are in place before Copy Project is posted, since the copy is
                    ' made only after this step returns.
                    ClickLater(Main, "OperationCopyProjectToolStripMenuItem")
                    Return True
                Case 3
                    Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
                    If dialog Is Nothing Then Return False
                    ' The copy dialog is saved unchanged, so the name it proposes is the one kept.
                    ClickLater(dialog, "SaveToolStripButton")
                    Return True
                Case 4
                    ' Reports False while fewer than two rows show, i.e. until the copy's row has
                    ' been added.
                    If ProjectSheet.MaxRows < 2 Then Return False
                    Names = PropertyNames()
                    Files = Main.Parameter.Project.HistoryCollection.Select(Function(h) h.FilePath).ToArray()
                    ' The second history entry is taken as the copy, matching the check's
                    ' expectation that the copy is the second row.
                    Dim copy As String = Path.GetFileNameWithoutExtension(Files(1))
                    ' Only .thm files beside the copy whose names start with its file name and an
                    ' underscore are listed; sorting makes the result independent of the order the
                    ' file system lists them.
                    CopiedThumbnails = Directory.GetFiles(Path.GetDirectoryName(Files(1)), copy & "_*.thm").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n).ToArray()
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub CopyProject_AddsANumberedCopyWithItsOwnFileAndThumbnails()
        Run(Of CopyScript)(
            Sub(s)
                ' The copy gets the source name with 1 appended, a project file of its own, and
                ' one thumbnail for each of the source's, renamed after the copy's file.
                Assert.Equal({"Hotel", "Hotel1"}, s.Names)
                Assert.NotEqual(s.Files(0), s.Files(1))
                Assert.Equal("Hotel1", ReadSettings(s.Files(1)).SystemSetting.PropertyName)
                Dim copy As String = Path.GetFileNameWithoutExtension(s.Files(1))
                Assert.Equal({copy & "_1.thm", copy & "_12.thm"}, s.CopiedThumbnails)
            End Sub)
    End Sub
#End Region

#Region "4. Delete project"
    Public Class DeleteScript
        Inherits MainWindowScript
        Public Property RowsBefore As Integer
        ''' <summary>
        ''' Both start at -1 so a run that never reaches step 4 cannot meet the zero checks by
        ''' default.
        ''' </summary>
        Public Property RowsAfter As Integer = -1
        Public Property Histories As Integer = -1

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    ' The row count before the posted delete is kept so step 4 can wait for it to
                    ' change.
                    If ProjectSheet.MaxRows = 0 Then Return False
                    RowsBefore = ProjectSheet.MaxRows
                    ClickLater(Main, "OperationDeleteProjectToolStripMenuItem")
                    Return True
                Case 3
                    ' Message 102: delete the selected project?
                    Return Answer(DialogResult.Yes)
                Case 4
                    ' Reports False while the row count is unchanged, that is until the confirmed
                    ' deletion has taken effect.
                    If ProjectSheet.MaxRows = RowsBefore Then Return False
                    RowsAfter = ProjectSheet.MaxRows
                    Histories = Main.Parameter.Project.HistoryCollection.Count
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub DeleteProject_AfterConfirmationRemovesTheRow()
        Run(Of DeleteScript)(
            Sub(s)
                Assert.Equal(1, s.RowsBefore)
                Assert.Equal(0, s.RowsAfter)
                Assert.Equal(0, s.Histories)
                ' No history element may be left in the saved parameter file, so the deletion is
                ' written out on exit as well.
                Assert.DoesNotContain("<HistoryEntity", File.ReadAllText(ParameterFile))
            End Sub)
    End Sub
#End Region

#Region "5. Import projects"
    Public Class ImportScript
        Inherits MainWindowScript
        Public Property Names As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ' A project file received from elsewhere, with a name the list already holds.
                    File.Copy(Main.Parameter.Project.HistoryCollection.Single().FilePath, Path.Combine(ExchangeFolder, "Hotel.sfc"))
                    ClickLater(Main, "FileImportAllProjectToolStripMenuItem")
                    Return True
                Case 3
                    ' Message 11: import?
                    Return Answer(DialogResult.Yes)
                Case 4
                    Return ChooseFolder(ExchangeFolder)
                Case 5
                    ' Message 21: imported.
                    Return Answer(DialogResult.OK)
                ' This step records the names without first waiting for a change in the row count.
                Case 6
                    Names = PropertyNames()
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub ImportAllProjects_AddsTheFilesOfAFolderUnderUniqueNames()
        ClearExchangeFolder()
        ' The imported file carries the same name as the existing row, so the new row gets "_1"
        ' appended while the existing row keeps its name.
        Run(Of ImportScript)(Sub(s) Assert.Equal({"Hotel", "Hotel_1"}, s.Names))
    End Sub

    ''' <summary>A dropped file that is no project: the error is shown and the list stays as it was.</summary>
    Public Class DropScript
        Inherits MainWindowScript
        Public Property Names As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ' Text that is no project file, written into the emptied exchange folder.
                    Dim broken As String = Path.Combine(ExchangeFolder, "Broken.sfc")
                    File.WriteAllText(broken, "no project")
                    ' Raise is given the protected OnDragDrop method and a FileDrop data object
                    ' holding the one path; key state and position are zero, and Copy is both the
                    ' allowed and the chosen effect.
                    Raise(ProjectSheet, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {broken}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                    Return True
                Case 3
                    ' The error message shown for the broken file is answered with OK.
                    Return Answer(DialogResult.OK)
                Case 4
                    Names = PropertyNames()
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub DropABrokenFile_ShowsTheErrorAndKeepsTheList()
        ClearExchangeFolder()
        Run(Of DropScript)(Sub(s) Assert.Equal({"Hotel"}, s.Names))
    End Sub
#End Region

#Region "6. Export projects"
    Public Class ExportScript
        Inherits MainWindowScript

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ClickLater(Main, "FileExportAllProjectToolStripMenuItem")
                    Return True
                Case 3
                    ' Message 8: export all?
                    Return Answer(DialogResult.Yes)
                Case 4
                    Return ChooseFolder(ExchangeFolder)
                Case 5
                    ' Message 9: exported.
                    Return Answer(DialogResult.OK)
                Case 6
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub ExportAllProjects_WritesOneFileNamedAfterEachProject()
        ClearExchangeFolder()
        Run(Of ExportScript)(
            Sub(s)
                ' The exchange folder must hold only "Hotel.sfc", named after the project's
                ' property name, and that file must read back with the customer given at creation.
                Assert.Equal({"Hotel.sfc"}, Directory.GetFiles(ExchangeFolder).Select(AddressOf Path.GetFileName))
                Assert.Equal("Customer", ReadSettings(Path.Combine(ExchangeFolder, "Hotel.sfc")).SystemSetting.CustomerName)
            End Sub)
    End Sub
#End Region

#Region "7. Change selection method"
    Public Class ChangeSelectionScript
        Inherits MainWindowScript
        Public Property ShownMode As Integer
        Public Property SavedMode As Midarel.SystemSelection

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 1
                    Return CreateProject(index, "Hotel")
                Case 2
                    If ProjectSheet.MaxRows = 0 Then Return False
                    ' The piping-diagram windows saved the project in relay-panel mode and hand it back.
                    Dim history = Main.Parameter.Project.HistoryCollection.Single()
                    Dim manager As New Midarel.St.Manager.SettingManager()
                    Dim settings = manager.Read(history.FilePath)
                    settings.SystemSetting.SystemSelection = Midarel.SystemSelection.RelayPanelMode
                    manager.Write(history.FilePath, settings)
                    Main.SetRefreshBack(history.Guid)
                    ClickLater(Main, "ToolChangeSelectionMethodToolStripMenuItem")
                    Return True
                Case 3
                    ' The first row's mode column is read as an integer; the step reports False
                    ' while it still shows relay-panel mode, so SavedMode is read only after the
                    ' change has shown.
                    ShownMode = ProjectSheet.GetValue(Of Integer)(HistoryEditor.Columns.Mode, 0)
                    If ShownMode = Midarel.SystemSelection.RelayPanelMode Then Return False
                    SavedMode = New Midarel.St.Manager.SettingManager().Read(Main.Parameter.Project.HistoryCollection.Single().FilePath).SystemSetting.SystemSelection
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub ChangeSelectionMethod_SwitchesARelayPanelProjectToSeparateUnits()
        Run(Of ChangeSelectionScript)(
            Sub(s)
                Assert.Equal(Midarel.SystemSelection.Separate, s.SavedMode)
                ' CInt is needed because ShownMode holds the sheet's integer, not the enum.
                Assert.Equal(CInt(Midarel.SystemSelection.Separate), s.ShownMode)
            End Sub)
    End Sub
#End Region

#Region "21. About"
    Public Class AboutScript
        Inherits MainWindowScript
        Public Property Version As String
        Public Property PasswordAsked As Boolean
        ''' <summary>
        ''' Both start as True so a run that never reaches step 4 fails the False checks.
        ''' </summary>
        Public Property SecretMode As Boolean = True
        Public Property ProfessionalMode As Boolean = True

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Main Is Nothing Then Return False
                    ClickLater(Main, "HelpAboutToolStripMenuItem")
                    Return True
                Case 1
                    Dim splash As SplashWindow = Find(Of SplashWindow)()
                    If splash Is Nothing Then Return False
                    ' The version text is read while the splash window is open and matched against
                    ' a pattern after the run.
                    Version = Control(Of Label)(splash, "VersionLabel").Text
                    ' A mouse click on the hidden area of the secret mode.
                    Dim onClick = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    ' Posted through BeginInvoke because the click leads to the password dialog,
                    ' which would otherwise hold the step until it closed.
                    splash.BeginInvoke(New Action(Sub() onClick.Invoke(splash, {New MouseEventArgs(MouseButtons.Left, 1, 40, 24, 0)})))
                    Return True
                Case 2
                    Dim dialog As PasswordDialog = Find(Of PasswordDialog)()
                    If dialog Is Nothing Then Return False
                    PasswordAsked = True
                    ' A wrong password is typed and OK is posted; step 3 answers the message that
                    ' follows.
                    Control(Of TextBox)(dialog, "PasswordTextBox").Text = "not the password"
                    Dim ok As Button = Control(Of Button)(dialog, "OkActionButton")
                    dialog.BeginInvoke(New Action(AddressOf ok.PerformClick))
                    Return True
                Case 3
                    ' Message 2601: wrong password.
                    Return Answer(DialogResult.OK)
                Case 4
                    ' Reports False while the splash window is still open; once it has closed,
                    ' both mode flags of the live parameters are recorded.
                    If Find(Of SplashWindow)() IsNot Nothing Then Return False
                    SecretMode = Main.Parameter.IsSecretMode
                    ProfessionalMode = Main.Parameter.IsProfessionalMode
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    <Fact>
    Public Sub About_ShowsTheVersionAndAWrongPasswordUnlocksNothing()
        Run(Of AboutScript)(
            Sub(s)
                ' The label must read "Version" followed by four dot-separated numbers and nothing
                ' else.
                Assert.Matches("^Version \d+\.\d+\.\d+\.\d+$", s.Version)
                Assert.True(s.PasswordAsked)
                ' The wrong password must switch on neither mode.
                Assert.False(s.SecretMode)
                Assert.False(s.ProfessionalMode)
            End Sub)
    End Sub
#End Region

End Class
