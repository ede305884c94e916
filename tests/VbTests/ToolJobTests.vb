Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' The main window's Tool and Help jobs, each run from the program's start as a user does it.
''' </summary>
Public Class ToolJobTests

    ''' <summary>A script on the main window that ends the program with File > Exit.</summary>
    Public MustInherit Class MainWindowScript
        Inherits ProgramScript

        ' The texts of the message boxes the program showed; each is answered with OK or Yes.
        Public Property Messages As New List(Of String)

        ''' <summary>
        ''' Acknowledge runs before every step; only when it returns False is DoStep called, and a
        ''' True from it makes this call return False without running the step. NotOverridable keeps
        ''' subclasses from skipping the message handling.
        ''' </summary>
        Protected NotOverridable Overrides Function RunStep(ByVal index As Integer) As Boolean
            Return Not Acknowledge(Messages) AndAlso DoStep(index)
        End Function

        ''' <summary>
        ''' Each subclass returns False, before acting, when what its step needs is not there yet
        ''' (no window, no open dialog, too few messages), and True once the step's actions have
        ''' been done.
        ''' </summary>
        Protected MustOverride Function DoStep(ByVal index As Integer) As Boolean

        Protected ReadOnly Property Window As Midarel.St.MainWindow
            Get
                ' Looked up again on every read, so it is Nothing before the main window exists
                ' and again once it is gone; the steps check it for that reason.
                Return Find(Of Midarel.St.MainWindow)()
            End Get
        End Property

        ' A click that opens or closes a modal dialog is posted, so that the dialog's loop starts
        ' or ends outside the step.
        Protected Shared Sub ClickLater(ByVal form As Form, ByVal name As String)
            ' The item is found now, while the step runs; only its click is queued to the form's
            ' message loop.
            Dim target As ToolStripItem = Item(form, name)
            form.BeginInvoke(New Action(AddressOf target.PerformClick))
        End Sub

        ''' <summary>
        ''' Same as the menu-item overload, for a dialog button such as OK.
        ''' </summary>
        Protected Shared Sub ClickLater(ByVal button As Button)
            button.BeginInvoke(New Action(AddressOf button.PerformClick))
        End Sub

        ' The open dialog of type T, kept to see when its caller has disposed it.
        Protected Function Open(Of T As Form)() As T
            ' Dialog is only replaced when a form is found, so it keeps pointing at the last
            ' dialog seen after that dialog closes, which DialogDone relies on.
            Dim found As T = Find(Of T)()
            If found IsNot Nothing Then Dialog = found
            Return found
        End Function

        Protected Property Dialog As Form

        ' True once the dialog's modal loop has ended: its caller has disposed it.
        Protected ReadOnly Property DialogDone As Boolean
            Get
                ' Open must have set Dialog before this is read. The main window must also still
                ' be found, so this stays False once the program itself is closing.
                Return Dialog.IsDisposed AndAlso Window IsNot Nothing
            End Get
        End Property

        ' Names the file in the open file dialog and confirms it.
        Protected Shared Function SaveAs(ByVal file As String) As Boolean
            ' The file dialog is taken to be the last visible form that has an accept button and
            ' whose type comes from the Windows Forms assembly itself, not from the program. While
            ' none is shown, the method returns False so the step can be tried again.
            Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso f.GetType().Assembly Is GetType(Form).Assembly)
            If dialog Is Nothing Then Return False
            ' The first editable drop-down combo box found anywhere in the dialog is taken as the
            ' file name box; First throws if there is none.
            AllControls(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
            ' Posted, because accepting the file dialog ends its modal loop.
            ClickLater(CType(dialog.AcceptButton, Button))
            Return True
        End Function

        ''' <summary>
        ''' Recursive and lazy: every direct child comes first, followed by all descendants of each
        ''' child in turn.
        ''' </summary>
        Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
            Dim list = parent.Controls.Cast(Of Control)()
            Return list.Concat(list.SelectMany(AddressOf AllControls))
        End Function

        Protected Sub Quit()
            ' The exit question (message 2) is one the user can switch off in the settings.
            Window.Parameter.Project.IgnoreProjectConfirmMessage = True
            ' Clicked at once rather than posted, since no modal dialog is opened by it once the
            ' question is switched off.
            Item(Window, "FileExitToolStripMenuItem").PerformClick()
        End Sub
    End Class

    ' Each test starts from the initial state (English, 50 Hz "Normal" line-up).
    Private Shared Function ParameterFile() As String
        ' Deleting the settings file makes the program start from defaults. The path is returned
        ' so the test can read what the program wrote on exit, and File.Delete does not fail when
        ' the file is absent.
        Dim file As String = Path.Combine(ProgramFolder, "data", "Parameter.xml")
        IO.File.Delete(file)
        Return file
    End Function

#Region "10 model line-up"
    Public Class ModelLineUpScript
        Inherits MainWindowScript

        Public Property Checked As Boolean()

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            If Window Is Nothing Then Return False
            ' Clicked directly: this menu item opens no dialog.
            Item(Window, "ToolFrequency60HzNormalModelToolStripMenuItem").PerformClick()
            ' Read in 50 Hz, then 60 Hz order, matching the {False, True} the test expects after
            ' choosing 60 Hz.
            Checked = {"ToolFrequency50HzNormalModelToolStripMenuItem", "ToolFrequency60HzNormalModelToolStripMenuItem"}.Select(Function(name) CType(Item(Window, name), ToolStripMenuItem).Checked).ToArray()
            Quit()
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job10_ChoosingA60HzLineUpChecksItAndIsKept()
        Dim file As String = ParameterFile()
        ProgramDriver.Run(Of ModelLineUpScript)(
            Sub(s)
                Assert.Empty(s.Messages)
                Assert.Equal({False, True}, s.Checked)
            End Sub)
        ' Read after Run returns, so it holds what the program saved on exit; Single fails on zero
        ' or several entries.
        Dim project As XElement = XDocument.Load(file).Descendants("ProjectEntity").Single()
        Assert.Equal("60", project.Element("Frequency").Value)
        Assert.Equal("Normal", project.Element("Customer").Value)
    End Sub
#End Region

#Region "11 UI language"
    Public Class LanguageScript
        Inherits MainWindowScript

        Public Property Language As String
        Public Property Texts As String

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            If Window Is Nothing Then Return False
            Item(Window, "ToolLanguagesFrenchToolStripMenuItem").PerformClick()
            ' The stored language choice, which the test compares with the culture whose texts the
            ' window actually shows.
            Language = Midarel.St.Preference.Language
            Texts = Window.CultureEntity.Name
            Quit()
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job11_ALanguageWithoutItsOwnTextsShowsTheEnglishOnes()
        Dim file As String = ParameterFile()
        ProgramDriver.Run(Of LanguageScript)(
            Sub(s)
                Assert.Empty(s.Messages)
                Assert.Equal("fr", s.Language)
                Assert.Equal("en", s.Texts)
            End Sub)
        ' The second run does not delete Parameter.xml first, so it starts with the file this run
        ' wrote.
        Assert.Equal("fr", XDocument.Load(file).Descendants("Language").First().Value)
        ' The next start reads the chosen language back.
        ProgramDriver.Run(Of LanguageScript)(Sub(s) Assert.Equal("fr", s.Language))
    End Sub
#End Region

#Region "12 seasonal power consumption"
    Public Class PowerConsumptionScript
        Inherits MainWindowScript

        Public Property Patterns As String()

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ' Posted, because the menu item opens a modal dialog.
                    ClickLater(Window, "ToolSpcSettingToolStripMenuItem")
                Case 1
                    ' The dialog loads the patterns and temperature data behind a progress dialog first.
                    Dim dialog = Open(Of Midarel.St.PowerConsumptionDialog)()
                    ' Stays False until the dialog exists and has filled its pattern list, so
                    ' nothing is done behind the progress dialog.
                    If dialog Is Nothing OrElse Control(Of ComboBox)(dialog, "PatternComboBox").Items.Count = 0 Then Return False
                    ' Found before the tab changes below and used after the pattern is saved.
                    Dim comparable = Control(Of GrapeCity.Win.ElTabelle.Sheet)(dialog, "ComparableOutdoorSheet")
                    ' On the cooling grid Monday 9:00 to 17:00 is dragged over, then 12:00 inside that block clicked.
                    Control(Of TabControl)(dialog, "MainTabControl").SelectedIndex = 1
                    Dim grid = Control(Of GrapeCity.Win.ElTabelle.Sheet)(dialog, "CoolingOperationTimeSheet")
                    ' Column c of the first row is hour c + 1: dragging columns 8 to 16 marks 9 to
                    ' 17, and the click on column 11 unmarks 12, giving the 9, 10, 11, 13 to 17
                    ' the test expects.
                    Press(grid, 8, 16)
                    Press(grid, 11, 11)
                    Control(Of TabControl)(dialog, "MainTabControl").SelectedIndex = 0
                    ' A named pattern is saved; one comparable outdoor unit is chosen (>>) and output.
                    Control(Of GrapeCity.Win.ElTabelle.Sheet)(dialog, "ConditionSheet")(0, 0).Value = "Office"
                    Item(dialog, "SaveToolStripButton").PerformClick()
                    ' Read after the save, so the new "Office" name is in the list after "[New]"
                    ' and "Sample office".
                    Patterns = Control(Of ComboBox)(dialog, "PatternComboBox").Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
                    ' The first comparable outdoor unit is made active so the Add button moves
                    ' that one.
                    comparable.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 0)
                    Control(Of Button)(dialog, "AddButton").PerformClick()
                    ' Posted, because the output opens a folder dialog, answered in the next step.
                    ClickLater(dialog, "OutputToolStripButton")
                Case 2
                    ' The folder is the one the test cleared and then checks for the report.
                    Return ChooseFolder(Path.Combine(ProgramFolder, "spc"))
                Case 3
                    ' The output ends with its completion message.
                    If Messages.Count = 0 Then Return False
                    ' Closing is posted on the kept dialog; the last step waits until it has been
                    ' disposed.
                    ClickLater(Dialog, "FileExitToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    Quit()
            End Select
            ' Each False above is returned before anything is done, so running that index again
            ' repeats no action.
            Return True
        End Function

        ' Presses the left button on the first row's column, moves to toColumn unless it is the same one, and
        ' releases there. Under Mono the buttons held are the ones the X server last reported, so the left one
        ' is set held while the grid takes the press and the move.
        Private Shared Sub Press(ByVal grid As GrapeCity.Win.ElTabelle.Sheet, ByVal column As Integer, ByVal toColumn As Integer)
            ' Mono's X11 driver keeps the held mouse buttons in this private static field, which
            ' the press and move read.
            Dim held As Reflection.FieldInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("MouseState", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            held.SetValue(Nothing, MouseButtons.Left)
            Mouse(grid, "OnMouseDown", column)
            ' With equal columns there is no move, so the press is a plain click.
            If toColumn <> column Then Mouse(grid, "OnMouseMove", toColumn)
            ' Cleared before the release, so the release sees no button still held.
            held.SetValue(Nothing, MouseButtons.None)
            Mouse(grid, "OnMouseUp", toColumn)
        End Sub

        Private Shared Sub Mouse(ByVal grid As GrapeCity.Win.ElTabelle.Sheet, ByVal method As String, ByVal column As Integer)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            ' CellBounds takes the column, then row 0. The event is raised at the cell's middle;
            ' with X 80 and width 40, x is 80 + 40 \ 2 = 100.
            Dim bounds As Rectangle = CType(GetType(GrapeCity.Win.ElTabelle.Sheet).GetMethod("CellBounds", flags).Invoke(grid, {column, 0}), Rectangle)
            GetType(GrapeCity.Win.ElTabelle.Sheet).GetMethod(method, flags).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2, 0)})
        End Sub
    End Class

    <Fact>
    Public Sub Job12_APatternIsSavedAndItsReportWritten()
        ' Called only to delete the settings file; its path is not needed here.
        ParameterFile()
        Dim projectFile As String = Path.Combine(ProgramFolder, "data", "SPC_Project.xml")
        ' The pattern file is changed by the save, so its text is kept and written back in Finally
        ' even when an assertion fails.
        Dim original As String = File.ReadAllText(projectFile)
        Dim folder As String = Path.Combine(ProgramFolder, "spc")
        ' A fresh folder, so the report found below can only come from this run.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Try
            ProgramDriver.Run(Of PowerConsumptionScript)(
                Sub(s)
                    Assert.Equal({"[New]", "Sample office", "Office"}, s.Patterns)
                    ' The single message is the output's completion message the script waited for.
                    Assert.Equal(1, s.Messages.Count)
                End Sub)
            Assert.Contains("Name=" & Chr(34) & "Office" & Chr(34), File.ReadAllText(projectFile))
            ' A drag marks every hour of its block, the first one too, and a click inside it unmarks that hour alone.
            Dim pattern As XElement = XDocument.Load(projectFile).Descendants("Pattern").Single(Function(p) p.Attribute("Name").Value = "Office")
            Dim monday As XElement = pattern.Element("CoolOperation").Elements("Operation").Single(Function(o) o.Element("Weekday").Value = "Monday")
            Assert.Equal({9, 10, 11, 13, 14, 15, 16, 17}, monday.Descendants("Hour").Select(Function(h) CInt(h.Value)))
            Assert.True(File.Exists(Path.Combine(folder, "Seasonal Power Consumption_Office.xls")))
        Finally
            File.WriteAllText(projectFile, original)
        End Try
    End Sub
#End Region

#Region "13, 14 outdoor temperature data"
    ' The temperature files of the program's data folder, kept to be put back after a test.
    Private Shared Function TemperatureFiles() As Dictionary(Of String, String)
        ' Maps each file's full path to its current text. The test reads Keys(0) as
        ' SPC_Country.xml and Keys(1) as SPC_CountryName.xml, in the order the names are listed
        ' here.
        Return {"SPC_Country.xml", "SPC_CountryName.xml"}.Select(Function(name) Path.Combine(ProgramFolder, "data", name)).ToDictionary(Function(f) f, Function(f) File.ReadAllText(f))
    End Function

    Public Class TemperatureImportScript
        Inherits MainWindowScript

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ClickLater(Window, "ToolSpcImportToolStripMenuItem")
                Case 1
                    Dim dialog = Open(Of Midarel.St.TemperatureImportDialog)()
                    If dialog Is Nothing OrElse Control(Of ComboBox)(dialog, "CountryComboBox").Items.Count = 0 Then Return False
                    ' A new city of the sample country, typed in (no listed city selected), read
                    ' from the chosen file.
                    Dim city = Control(Of ComboBox)(dialog, "CityComboBox")
                    ' With no item selected, the typed name is taken as a new city rather than a
                    ' listed one.
                    city.SelectedIndex = -1
                    city.Text = "Test City"
                    ' The workbook the test writes before the run.
                    Control(Of TextBox)(dialog, "FileTextBox").Text = Path.Combine(ProgramFolder, "temperature.xls")
                    ClickLater(dialog, "ImportToolStripButton")
                Case 2
                    ' Waits for the import's message before closing the dialog.
                    If Messages.Count = 0 Then Return False
                    ClickLater(Dialog, "FileExitToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job13_ImportedTemperaturesBecomeANewCity()
        ParameterFile()
        Dim book As New Infragistics.Documents.Excel.Workbook()
        Dim sheet = book.Worksheets.Add("Test City")
        ' Pairs each heading with its column index (0 to 3) for the header row.
        For Each header In {"Month", "Day", "Hour", "DBT (C)"}.Select(Function(text, column) New With {text, column})
            sheet.Rows(0).Cells(header.column).Value = header.text
        Next
        ' 8760 hours are 365 days of 24 hours, and 2015 is not a leap year. Data rows start at row
        ' 1, and the hour column runs 1 to 24: hour 25 gives January 2, hour 2.
        For hour As Integer = 0 To 8759
            Dim time As Date = New Date(2015, 1, 1).AddHours(hour)
            sheet.Rows(hour + 1).Cells(0).Value = time.Month
            sheet.Rows(hour + 1).Cells(1).Value = time.Day
            sheet.Rows(hour + 1).Cells(2).Value = time.Hour + 1
            ' Every hour has the same value, so the test can count all 8760 records by it.
            sheet.Rows(hour + 1).Cells(3).Value = 10.5
        Next
        book.Save(Path.Combine(ProgramFolder, "temperature.xls"))
        ' Read before the run, so Finally puts back the files as they were before the import.
        Dim originals = TemperatureFiles()
        Try
            ProgramDriver.Run(Of TemperatureImportScript)(Sub(s) Assert.Equal({"The temperature data was imported."}, s.Messages))
            ' CStr of a missing attribute gives Nothing instead of throwing, so areas without a
            ' name just fail the match.
            Dim city = XDocument.Load(originals.Keys(0)).Descendants("Area").Single(Function(a) CStr(a.Attribute("Name")) = "Test City")
            Assert.Equal(8760, city.Descendants("Record").Count(Function(r) CStr(r.Attribute("Value")) = "10.5"))
            Assert.Contains("Test City", File.ReadAllText(originals.Keys(1)))
        Finally
            For Each original In originals
                File.WriteAllText(original.Key, original.Value)
            Next
        End Try
    End Sub

    Public Class TemperatureExportScript
        Inherits MainWindowScript

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ClickLater(Window, "ToolSpcExportToolStripMenuItem")
                Case 1
                    Dim dialog = Open(Of Midarel.St.TemperatureExportDialog)()
                    If dialog Is Nothing OrElse Control(Of ComboBox)(dialog, "CountryComboBox").Items.Count = 0 Then Return False
                    ' One city: the sample country's first.
                    Control(Of ComboBox)(dialog, "CategoryComboBox").SelectedIndex = 3
                    Control(Of TextBox)(dialog, "FileTextBox").Text = Path.Combine(ProgramFolder, "exported.xls")
                    ClickLater(dialog, "ExportToolStripButton")
                Case 2
                    If Messages.Count = 0 Then Return False
                    ClickLater(Dialog, "FileExitToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job14_ACityIsExportedWithItsHourlyTemperatures()
        ParameterFile()
        Dim file As String = Path.Combine(ProgramFolder, "exported.xls")
        ' Deleted so the workbook loaded below can only come from this run's export.
        IO.File.Delete(file)
        ProgramDriver.Run(Of TemperatureExportScript)(Sub(s) Assert.Equal(1, s.Messages.Count))
        Dim sheet = Infragistics.Documents.Excel.Workbook.Load(file).Worksheets(0)
        Assert.Equal("Sample - Sample City", sheet.Name)
        Assert.Equal("DBT (C)", sheet.Rows(0).Cells(3).Value.ToString())
        ' Row 1 is the first data row, under the header row.
        Assert.Equal(2.3, Convert.ToDouble(sheet.Rows(1).Cells(3).Value))
        ' In the layout Job13 builds, data row 2016 holds hour 2015 counted from 0, which is 83
        ' days and 23 hours, so its hour column shows 24.
        Assert.Equal(24, Convert.ToInt32(sheet.Rows(2016).Cells(2).Value))
    End Sub
#End Region

#Region "15 price list"
    Public Class PriceListScript
        Inherits MainWindowScript

        Public Property Price As Double
        Public Property Shown As Object
        Public Property Types As New Dictionary(Of String, String)

        Private Shared ReadOnly Property File As String
            Get
                Return Path.Combine(ProgramFolder, "prices.xlsx")
            End Get
        End Property

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0, 6
                    ' Serves both openings of the price list; the second waits until the first
                    ' window has been disposed.
                    If Window Is Nothing OrElse (Dialog IsNot Nothing AndAlso Not DialogDone) Then Return False
                    ' The master list starts empty, so it holds only what is imported here.
                    If index = 0 Then IO.File.Delete(Path.Combine(Midarel.Common.Util.AppUtils.GetAllUsersAppDataPath(), "PriceList.db"))
                    ' Posted, because the price list window is shown modally.
                    ClickLater(Window, "ToolPriceListToolStripMenuItem")
                Case 1
                    ' The catalogue's units are exported to a workbook, where a price is filled in.
                    If Open(Of Midarel.St.PriceListWindow)() Is Nothing Then Return False
                    ' The export opens a save dialog, answered by the next step.
                    ClickLater(Dialog, "FilePriceListExportToolStripMenuItem")
                Case 2
                    Return SaveAs(File)
                Case 3
                    ' The first message ends the export; the workbook is only edited after it.
                    If Messages.Count < 1 Then Return False
                    Dim book = Infragistics.Documents.Excel.Workbook.Load(File)
                    ' A value from 0 to 99999 that changes from run to run, so a price left by an
                    ' earlier run is unlikely to match.
                    Price = Date.Now.Ticks Mod 100000
                    ' Row 2, column 4 of the Outdoor sheet holds the price that is filled in.
                    book.Worksheets.First(Function(sheet) sheet.Name = "Outdoor").Rows(2).Cells(4).Value = Price
                    book.Save(File)
                    ClickLater(Dialog, "FilePriceListImportToolStripMenuItem")
                Case 4
                    ' After the question whether to import, the workbook is chosen.
                    Return SaveAs(File)
                Case 5
                    ' Three messages in all by now: the export's, the import question and one more
                    ' after the import, the count the test checks.
                    If Messages.Count < 3 Then Return False
                    ' Saved at once; only the close, which ends the modal loop, is posted.
                    Item(Dialog, "SaveToolStripButton").PerformClick()
                    ClickLater(Dialog, "FileExitToolStripMenuItem")
                Case 7
                    ' Opened again, the outdoor list shows the saved price.
                    If Open(Of Midarel.St.PriceListWindow)() Is Nothing Then Return False
                    Control(Of TabControl)(Dialog, "MainTabControl").SelectedIndex = 1
                    Dim sheet = Control(Of TabPage)(Dialog, "OutdoorAllTabPage").Controls.OfType(Of GrapeCity.Win.ElTabelle.Sheet)().Single()
                    ' Column 4 is read top-down, and the first non-empty value is kept; the master
                    ' list was emptied at index 0, so it can only be the imported price.
                    Shown = Enumerable.Range(0, sheet.MaxRows).Select(Function(row) sheet(4, row).Value).FirstOrDefault(Function(value) value IsNot Nothing)
                    ' The whole list names each model by its model code, with its type.
                    Dim all = Control(Of TabPage)(Dialog, "AllTabPage").Controls.OfType(Of GrapeCity.Win.ElTabelle.Sheet)().Single()
                    For row As Integer = 0 To all.MaxRows - 1
                        ' Column 2 holds the model code and column 1 its type; a repeated code
                        ' keeps the type of its last row.
                        Types(CStr(all(2, row).Value)) = CStr(all(1, row).Value)
                    Next
                    ClickLater(Dialog, "FileExitToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job15_APriceImportedFromTheExportedWorkbookIsSaved()
        ParameterFile()
        ' Mono's file dialogs open in the desktop folder, which must exist.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", ProgramFolder)
        ' Deleted so the export writes a new workbook instead of meeting an old one.
        File.Delete(Path.Combine(ProgramFolder, "prices.xlsx"))
        ProgramDriver.Run(Of PriceListScript)(
            Sub(s)
                Assert.Equal(3, s.Messages.Count)
                Assert.Equal(s.Price, Convert.ToDouble(s.Shown))
                For Each code As String In {"CA-1", "CC-64", "OC-16", "ST-1", "TS-50", "TS-50P", "BN-50", "YJ-16H", "YJ-40H", "FS-6", "FS-1L"}
                    Dim type As String = Nothing
                    ' The code is passed as the failure message, so a failing run names the
                    ' missing model.
                    Assert.True(s.Types.TryGetValue(code, type) AndAlso type <> "", code)
                Next
            End Sub)
    End Sub
#End Region

#Region "18 design conditions"
    Public Class DesignConditionScript
        Inherits MainWindowScript

        Public Property Names As String()
        Public Property CoolingDry As Double

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ClickLater(Window, "ToolDesignConditionToolStripMenuItem")
                Case 1
                    Dim dialog = Open(Of Midarel.St.DesignConditionDialog)()
                    If dialog Is Nothing Then Return False
                    ' A new condition set with its own indoor cooling temperature, saved and closed.
                    Item(dialog, "NewToolStripButton").PerformClick()
                    ' The value the test reads back from the last condition set.
                    Control(Of NumericUpDown)(dialog, "IndoorCoolingDryNumericUpDown").Value = 25
                    ' The dialog updates the humidity after the change; Save and Close follow it.
                    ClickLater(dialog, "SaveToolStripButton")
                    ' Posted after Save, so the close runs only after the save has been handled.
                    ClickLater(dialog, "FileCloseToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    ' Read after the dialog is gone: the default set plus the new one, with the
                    ' new one last.
                    Dim sets = Window.Parameter.Project.OptionCollection
                    Names = sets.Select(Function(o) o.Name).ToArray()
                    CoolingDry = sets.Last().Condition.Indoor.CoolingDry
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job18_ANewConditionSetIsSavedWithItsValues()
        Dim file As String = ParameterFile()
        ProgramDriver.Run(Of DesignConditionScript)(
            Sub(s)
                Assert.Empty(s.Messages)
                Assert.Equal(2, s.Names.Length)
                Assert.Equal(25, s.CoolingDry)
            End Sub)
        ' The saved file must hold the same two sets as the program.
        Assert.Equal(2, XDocument.Load(file).Descendants("OptionCollection").Single().Elements().Count())
    End Sub

    Public Class NewAndDeleteConditionScript
        Inherits MainWindowScript

        Public Property Shown As New List(Of String)
        Public Property Names As String()
        Public Property DefaultCurrency As String

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ClickLater(Window, "ToolDesignConditionToolStripMenuItem")
                Case 1
                    If Open(Of Midarel.St.DesignConditionDialog)() Is Nothing Then Return False
                    ' A set saved in EUR; a second new set shows its own currency, is saved in USD
                    ' and deleted.
                    Item(Dialog, "NewToolStripButton").PerformClick()
                    ' The first new set is saved in EUR, so a later new set showing EUR would have
                    ' copied it.
                    Control(Of TextBox)(Dialog, "CurrencyTextBox").Text = "EUR"
                    Item(Dialog, "SaveToolStripButton").PerformClick()
                    Item(Dialog, "NewToolStripButton").PerformClick()
                    ' Read right after New, before USD is typed.
                    Shown.Add(Control(Of TextBox)(Dialog, "CurrencyTextBox").Text)
                    Control(Of TextBox)(Dialog, "CurrencyTextBox").Text = "USD"
                    Item(Dialog, "SaveToolStripButton").PerformClick()
                    ' Posted, since deleting asks a question first; that question is the single
                    ' message the test expects.
                    ClickLater(Dialog, "DeleteToolStripButton")
                Case 2
                    ' Once the set is gone, the first set, then selected, shows its own currency.
                    If Window.Parameter.Project.OptionCollection.Count > 2 Then Return False
                    Shown.Add(Control(Of TextBox)(Dialog, "CurrencyTextBox").Text)
                    ClickLater(Dialog, "FileCloseToolStripMenuItem")
                Case Else
                    If Not DialogDone Then Return False
                    Names = Window.Parameter.Project.OptionCollection.Select(Function(o) o.Name).ToArray()
                    ' The first set's currency. The test expects both shown values to equal it, so
                    ' the new set showed it too and not the EUR just saved.
                    DefaultCurrency = Window.Parameter.Project.OptionCollection(0).View.CurrencyUnit
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job18_NewAndDeleteShowTheChosenSetAndTheLastSetCanBeDeleted()
        ParameterFile()
        ProgramDriver.Run(Of NewAndDeleteConditionScript)(
            Sub(s)
                Assert.Equal({s.DefaultCurrency, s.DefaultCurrency}, s.Shown)
                Assert.Equal(2, s.Names.Length)
                Assert.Single(s.Messages)
            End Sub)
    End Sub
#End Region

#Region "19 settings"
    Public Class SettingScript
        Inherits MainWindowScript

        Public Property DrawingNo As String
        Public Property IgnoresProjectMessages As Boolean

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ClickLater(Window, "ToolSettingToolStripMenuItem")
                Case 1
                    Dim dialog = Open(Of Midarel.St.SettingDialog)()
                    If dialog Is Nothing Then Return False
                    ' The box that sets the flag which switches off the exit question, read back
                    ' below.
                    Control(Of CheckBox)(dialog, "ProjectMessageDialogCheckBox").Checked = True
                    Control(Of TextBox)(dialog, "DrawingNoTextBox").Text = "D-1"
                    ' Posted, because OK ends the dialog's modal loop.
                    ClickLater(Control(Of Button)(dialog, "OKActionButton"))
                Case Else
                    If Not DialogDone Then Return False
                    DrawingNo = Window.Parameter.Project.OptionEntity.Frame.DrawingNo
                    IgnoresProjectMessages = Window.Parameter.Project.IgnoreProjectConfirmMessage
                    ' The exit question is now switched off by the setting itself.
                    Item(Window, "FileExitToolStripMenuItem").PerformClick()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job19_SettingsChangedWithOkAreKept()
        ParameterFile()
        ProgramDriver.Run(Of SettingScript)(
            Sub(s)
                Assert.Empty(s.Messages)
                Assert.Equal("D-1", s.DrawingNo)
                Assert.True(s.IgnoresProjectMessages)
            End Sub)
    End Sub
#End Region

#Region "20 help"
    Public Class HelpScript
        Inherits MainWindowScript

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    If Window Is Nothing Then Return False
                    ' Posted; the help goes to an outside viewer, so the next step only waits for
                    ' the window and quits.
                    ClickLater(Window, "HelpContentsIndexToolStripMenuItem")
                Case Else
                    If Window Is Nothing Then Return False
                    Quit()
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job20_HelpOpensTheContentsFile()
        ParameterFile()
        ' Under Mono the help file goes to the viewer named by MONO_HELP_VIEWER: here a script
        ' that notes what it was given.
        Dim viewer As String = Path.Combine(ProgramFolder, "viewer.sh")
        Dim opened As String = Path.Combine(ProgramFolder, "opened.txt")
        File.Delete(opened)
        ' The viewer writes its first argument, the help path, into the noted file.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        ' Made executable and waited for, so the viewer can be started once help is opened.
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        ProgramDriver.Run(Of HelpScript)(Sub(s) Assert.Empty(s.Messages))
        ' The viewer runs as a separate process, so its note is awaited for up to 50 × 100 ms,
        ' five seconds.
        For wait As Integer = 1 To 50
            If File.Exists(opened) AndAlso New FileInfo(opened).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trim removes the line end echo adds.
        Assert.Equal(Path.Combine(ProgramFolder, "help", "index.html"), File.ReadAllText(opened).Trim())
    End Sub
#End Region

End Class
