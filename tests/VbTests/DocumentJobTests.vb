Imports System.IO
Imports Midarel.Common.Util
Imports Midarel.St

Public Class DocumentJobTests

    ''' <summary>Steps shared by the scripts of this class; they run in the program's domain.</summary>
    Public MustInherit Class DocumentScript
        Inherits ProgramScript

        Private Shared ReadOnly PostMessage As Reflection.MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")?.GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).FirstOrDefault(Function(m) m.Name = "PostMessage" AndAlso m.GetParameters().Length = 4)

        ''' <summary>Runs step <paramref name="index" /> of the script.</summary>
        Protected MustOverride Function DoStep(ByVal index As Integer) As Boolean

        Private _nudged As Date

        ''' <summary>
        ''' Under Mono the modal loop of a closed dialog ends only on the next window message, which a user's mouse brings;
        ''' so while such a loop runs, an empty message is posted to the main window now and then.
        ''' </summary>
        Protected NotOverridable Overrides Function RunStep(ByVal index As Integer) As Boolean
            Dim main = Application.OpenForms.OfType(Of MainWindow)().FirstOrDefault()
            If PostMessage IsNot Nothing AndAlso main IsNot Nothing AndAlso ClosedLoops() > 0 AndAlso Date.Now - _nudged > TimeSpan.FromMilliseconds(50) Then
                _nudged = Date.Now
                PostMessage.Invoke(Nothing, {main.Handle, [Enum].ToObject(PostMessage.GetParameters()(1).ParameterType, 0), IntPtr.Zero, IntPtr.Zero})
            End If
            Return DoStep(index)
        End Function

        ''' <summary>The modal loops running beyond those of the visible dialogs.</summary>
        Private Shared Function ClosedLoops() As Integer
            Dim loops As Integer = New StackTrace().GetFrames().Count(Function(f) f.GetMethod().Name = "RunLoop")
            Return If(loops = 0, 0, loops - 1 - Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Visible AndAlso f.Modal))
        End Function

        ''' <summary>Clicks a menu item or button once the current step has returned, so that a modal dialog it opens doesn't hold the step.</summary>
        Protected Shared Sub ClickLater(ByVal form As Form, ByVal target As Object)
            form.BeginInvoke(New MethodInvoker(Sub() CallByName(target, "PerformClick", CallType.Method)))
        End Sub

        ''' <summary>File &gt; Exit on the main window, without the exit question.</summary>
        Protected Shared Function ExitProgram() As Boolean
            Dim main = Find(Of Midarel.St.MainWindow)()
            If main Is Nothing OrElse ClosedLoops() > 0 Then Return False
            main.Parameter.Project.IgnoreProjectConfirmMessage = True
            ClickLater(main, Item(main, "FileExitToolStripMenuItem"))
            Return True
        End Function

        ''' <summary>File &gt; Exit on a window of the design steps, its changes counted as saved.</summary>
        Protected Shared Function CloseWindow(ByVal window As BaseWindow) As Boolean
            window.IsSaved = True
            ClickLater(window, Item(window, "FileExitToolStripMenuItem"))
            Return True
        End Function

        ''' <summary>Column 0 of each row of a sheet.</summary>
        Protected Shared Function SheetTexts(ByVal form As Form, ByVal name As String) As String()
            Dim sheet = Control(Of GrapeCity.Win.ElTabelle.Sheet)(form, name)
            Return Enumerable.Range(0, sheet.MaxRows).Select(Function(row) CStr(sheet(0, row).Value)).ToArray()
        End Function

        ''' <summary>The texts of the message boxes answered, in order.</summary>
        Public Property Messages As New List(Of String)

        ''' <summary>Answers an open message box with OK (Yes, when it asks); True when none is open.</summary>
        Protected Function NoMessage() As Boolean
            Return Not Acknowledge(Messages)
        End Function

        ''' <summary>The outdoor units OpenSystem gives the project, OU-1 and up.</summary>
        Protected Property Outdoors As Integer = 1

        ''' <summary>
        ''' Steps 0-2: a new project "Tokiwa Tower" (Operation &gt; Create Project) in piping-diagram mode, given outdoor
        ''' units (<see cref="Outdoors" />) with two indoor units each connected in its file the way the program writes it,
        ''' and, with more than one, a central controller on all of them, then opened with Next.
        ''' </summary>
        Private _projects As Integer

        Protected Function OpenSystem(ByVal index As Integer) As Boolean
            Dim main = Find(Of MainWindow)()
            Select Case index
                Case 0
                    If main Is Nothing Then Return False
                    _projects = main.Parameter.Project.HistoryCollection.Count
                    ClickLater(main, Item(main, "OperationCreateProjectToolStripMenuItem"))
                Case 1
                    Dim dialog = Find(Of ProjectDialog)()
                    If dialog Is Nothing Then Return False
                    Control(Of TextBox)(dialog, "PropertyNameTextBox").Text = "Tokiwa Tower"
                    Control(Of ComboBox)(dialog, "CustomerNameComboBox").Text = "Hoshino"
                    ClickLater(dialog, Item(dialog, "SaveToolStripButton"))
                Case 2
                    If main Is Nothing OrElse Not NoMessage() OrElse main.Parameter.Project.HistoryCollection.Count = _projects Then Return False
                    ' The new project's row is the active one.
                    Dim file As String = New Midarel.St.Sheets.HistoryEditor(Control(Of Midarel.St.UI.Forms.Control.SettingSheet)(main, "ProjectSheet"), main.Parameter).GetValue().FilePath
                    Dim manager As New Midarel.St.Manager.SettingManager()
                    Dim settings As Midarel.Entity.Settings = manager.Read(file)
                    settings.Frequency = 50
                    settings.Customer = "Normal"
                    settings.SystemSetting.SystemSelection = Midarel.SystemSelection.RelayPanelMode
                    settings.SystemSetting.CoolingTemperature = 35D
                    settings.SystemSetting.HeatingTemperature = 7D
                    For o As Integer = 1 To Outdoors
                        Dim outdoor As New Midarel.Entity.OutdoorSetting With {.No = o, .UnitName = "OU-" & o, .UnitType = Midarel.UnitTypes.DX, .CapacityNo = 1}
                        settings.OutdoorSettings.Add(outdoor)
                        ' Drawn as the piping diagram keeps it: a Y-joint under the outdoor unit, an indoor unit on each branch.
                        settings.JointSettings.Add(New Midarel.Entity.JointSetting With {.No = 10000 + o, .CapacityNo = 1, .Branch = 2, .Pipe = 2, .DrawKey = "J" & (10000 + o),
                                                   .DrawParentKey = "O" & o, .DrawOutdoorUnitNo = o, .Column = 1})
                        For branch As Integer = 0 To 1
                            Dim no As Integer = 2 * o - 1 + branch
                            settings.ZoneSetting.Add(New Midarel.Entity.IndoorSetting With {.ModelID = no, .UnitName = "IU-" & no, .UnitType = Midarel.UnitTypes.DX,
                                                     .ModelType = Midarel.ModelTypes.Cassette, .CapacityNo = branch + 1, .OutdoorUnitNo = o,
                                                     .FanSpeed = Midarel.FanSpeeds.High, .CoolingDry = 27, .CoolingWet = 19, .HeatingWet = 20,
                                                     .DrawKey = "I" & no, .DrawParentKey = "J" & (10000 + o), .DrawOutdoorUnitNo = o, .Column = 2, .Row = branch, .ChildIndex = branch})
                            outdoor.ConnectedIndoor.Add(no)
                        Next
                    Next
                    If Outdoors > 1 Then
                        ' A central controller on both systems, so the blueprint draws its BMS page.
                        Dim controller As New Midarel.Entity.ControllerSettingEntity(1) With {.Name = "CC-Main"}
                        For o As Integer = 1 To Outdoors
                            controller.ConnectSystemCollection.Add(New Midarel.Entity.ConnectSystemEntity With {.No = o})
                        Next
                        settings.CentralControllerSetting.CentralCount = 1
                        settings.CentralControllerSetting.CentralSettings.Add(controller)
                    End If
                    manager.Write(file, settings, False)
                    ClickLater(main, Item(main, "OperationNextToolStripMenuItem"))
            End Select
            Return True
        End Function

        ''' <summary>A new empty folder <paramref name="name" /> in the temporary folder.</summary>
        Protected Shared Function NewFolder(ByVal name As String) As String
            Dim folder As String = Path.Combine(Path.GetTempPath(), name)
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Directory.CreateDirectory(folder)
            Return folder
        End Function

        ''' <summary>The program's submittal documents folder.</summary>
        Protected Shared Function DocsFolder() As String
            Return Path.Combine(AppUtils.GetLocalUsersAppDataPath(), "docs")
        End Function
    End Class

    Public Class ImportScript
        Inherits DocumentScript

        Public Property Successes As String()
        Public Property Failures As String()
        Public Property Imported As Boolean
        Public Property Title As String
        Private _source As String

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    Dim main = Find(Of Midarel.St.MainWindow)()
                    If main Is Nothing Then Return False
                    _source = NewFolder("submittal-import")
                    File.WriteAllText(Path.Combine(_source, "OU-80_01.pdf"), "%PDF-1.4")
                    File.WriteAllText(Path.Combine(_source, "leaflet.pdf"), "%PDF-1.4")
                    File.Delete(Path.Combine(DocsFolder(), "OU-80_01.pdf"))
                    ClickLater(main, Item(main, "ToolSubmittalDocumentImportToolStripMenuItem"))
                    Return True
                Case 1
                    Return ChooseFolder(_source)
                Case 2
                    Dim result = Find(Of SubmittalResultDialog)()
                    If result Is Nothing Then Return False
                    Successes = SheetTexts(result, "SuccessesSheet")
                    Failures = SheetTexts(result, "FailuresSheet")
                    Title = result.Text
                    Imported = File.Exists(Path.Combine(DocsFolder(), "OU-80_01.pdf"))
                    ClickLater(result, Control(Of Button)(result, "OKActionButton"))
                    Return True
                Case 3
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    Public Class ExportScript
        Inherits DocumentScript

        Public Property Successes As String()
        Public Property Exported As Boolean
        Private _destination As String

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            Select Case index
                Case 0
                    Dim main = Find(Of Midarel.St.MainWindow)()
                    If main Is Nothing Then Return False
                    _destination = NewFolder("submittal-export")
                    Directory.CreateDirectory(DocsFolder())
                    File.WriteAllText(Path.Combine(DocsFolder(), "OU-100_02.pdf"), "%PDF-1.4")
                    ClickLater(main, Item(main, "ToolSubmittalDocumentExportToolStripMenuItem"))
                    Return True
                Case 1
                    Return ChooseFolder(_destination)
                Case 2
                    Dim result = Find(Of SubmittalResultDialog)()
                    If result Is Nothing Then Return False
                    Successes = SheetTexts(result, "SuccessesSheet")
                    Exported = File.Exists(Path.Combine(_destination, "OU-100_02.pdf"))
                    ClickLater(result, Control(Of Button)(result, "OKActionButton"))
                    Return True
                Case 3
                    Return ExitProgram()
                Case Else
                    Return False
            End Select
        End Function
    End Class

    Public Class OutputScript
        Inherits DocumentScript

        Public Property Files As String()
        Public Property Output As String
        ''' <summary>The outputs that Select All ticks, as "document page".</summary>
        Public Property Patterns As String()

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            If index <= 2 Then Return OpenSystem(index)
            Select Case index
                Case 3
                    Dim relay = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing Then Return False
                    Output = NewFolder("document-output")
                    Directory.CreateDirectory(DocsFolder())
                    File.WriteAllText(Path.Combine(DocsFolder(), "OU-80_01.pdf"), "%PDF-1.4")
                    ClickLater(relay, Item(relay, "OutputToolStripButton"))
                Case 4
                    Dim dialog = Find(Of OutputSelectDialog)()
                    If dialog Is Nothing Then Return False
                    Control(Of Button)(dialog, "OutputSelectAllButton").PerformClick()
                    Patterns = New Midarel.St.Sheets.OutputPatternEditor(Control(Of Midarel.St.UI.Forms.Control.SettingSheet)(dialog, "OutputPatternSheet")).GetPattern().Select(Function(p) $"{p.Document} {p.Page}").ToArray()
                    Control(Of CheckBox)(dialog, "OpenAutomaticCheckBox").Checked = False
                    ClickLater(dialog, Control(Of Button)(dialog, "SaveActionButton"))
                Case 5
                    Return ChooseFolder(Output)
                Case 6
                    If Not NoMessage() OrElse Find(Of OutputSelectDialog)() IsNot Nothing OrElse Messages.Count = 0 Then Return False
                    Files = Directory.GetFiles(Output).Select(AddressOf Path.GetFileName).ToArray()
                    Return CloseWindow(Find(Of SimpleRelayWindow)())
                Case 7
                    Return NoMessage() AndAlso ExitProgram()
                Case Else
                    Return False
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job33_OutputDrawingsAndData_WritesEveryFormatIntoTheChosenFolder()
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(Of OutputScript)(
            Sub(s)
                Assert.Equal({"The files were written."}, s.Messages)
                ' Nothing draws a report as DXF, so Select All ticks the report as Excel and PDF only.
                Assert.Contains("Dxf Table", s.Patterns)
                Assert.DoesNotContain("Dxf Report", s.Patterns)
                For Each name As String In {"Tokiwa Tower_Piping.xls", "Tokiwa Tower_Wiring.xls", "Tokiwa Tower_Report.xls", "Tokiwa Tower_Table.xls", "Tokiwa Tower_Price.xls",
                                            "Tokiwa Tower_Piping_OU-1.pdf", "Tokiwa Tower_Wiring_OU-1.pdf", "Tokiwa Tower_Report_Report.pdf", "Tokiwa Tower_Table.pdf",
                                            "Tokiwa Tower_Price_Price.pdf", "OU-1_Piping_1.dxf", "OU-1_Wiring_1.dxf", "Tokiwa Tower_Table_1.dxf", "OU-80_01.pdf"}
                    Assert.Contains(name, s.Files)
                Next
                For Each name As String In s.Files
                    Dim bytes As Byte() = File.ReadAllBytes(Path.Combine(s.Output, name))
                    Select Case Path.GetExtension(name)
                        Case ".xls" : Assert.Equal(New Byte() {&HD0, &HCF, &H11, &HE0}, bytes.Take(4))
                        Case ".pdf" : Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
                        Case ".dxf"
                            ' Group code and value lines in pairs from the first byte (no byte order mark), none without its value.
                            Dim lines As String() = File.ReadAllLines(Path.Combine(s.Output, name))
                            Assert.Equal("  0", Text.Encoding.ASCII.GetString(bytes, 0, 3))
                            Assert.DoesNotContain("", lines)
                            Assert.Equal(0, lines.Length Mod 2)
                            Assert.Equal("EOF", lines.Last())
                    End Select
                Next
            End Sub)
    End Sub

    ''' <summary>The output of a project with two outdoor units, OU-1 and OU-2.</summary>
    Public Class TwoSystemOutputScript
        Inherits OutputScript

        Public Sub New()
            Outdoors = 2
        End Sub
    End Class

    <Fact>
    Public Sub Job33_OutputDrawingsAndData_WritesBothSystemsOfTwoOutdoorUnits()
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(Of TwoSystemOutputScript)(
            Sub(s)
                Assert.Equal({"The files were written."}, s.Messages)
                Dim book = Function(name As String) Infragistics.Documents.Excel.Workbook.Load(Path.Combine(s.Output, "Tokiwa Tower_" & name & ".xls"))
                ' Piping, wiring and blueprint: a sheet, a PDF and a DXF file for each system.
                For Each kind As String In {"Piping", "Wiring", "Piping_Wiring"}
                    Assert.Equal({"OU-1", "OU-2"}, book(kind).Worksheets.Select(Function(w) w.Name))
                    Assert.Contains("Tokiwa Tower_" & kind & "_OU-2.pdf", s.Files)
                    Assert.Contains("OU-2_" & kind & "_1.dxf", s.Files)
                Next
                ' The report and the table's system list name both systems in the order of their numbers; the price counts both.
                Dim report = book("Report").Worksheets(0).Rows
                Assert.Equal({"OU-1", "OU-2"}, Enumerable.Range(0, 60).Where(Function(r) CStr(report(r).Cells(1).Value) = "System").Select(Function(r) report(r).Cells(2).Value))
                Assert.Equal({"OU-1", "OU-2"}, File.ReadAllLines(Path.Combine(s.Output, "Tokiwa Tower_Table_2.dxf")).Where(Function(l) l Like "OU-#"))
                Assert.Equal("2", CStr(book("Price").Worksheets(0).Rows(6).Cells(3).Value))
                ' The amount is a number, which the currency format shows.
                Assert.IsType(Of Double)(book("Price").Worksheets(0).Rows(6).Cells(5).Value)
                ' The blueprint's texts with their y: in the outdoor title each value stands on its caption's row,
                ' and the outdoor label's line break starts a new text line.
                Dim lines As String() = File.ReadAllLines(Path.Combine(s.Output, "OU-1_Piping_Wiring_1.dxf"))
                ' A TEXT entity's y (group 20) stands six lines above its text (group 1).
                Dim y = Function(text As String) lines(Array.LastIndexOf(lines, text) - 6)
                Assert.Equal(y("Type"), y("VRF heat pump"))
                Assert.Equal(y("Horsepower"), y("8HP"))
                Assert.Contains("-80", lines)
                ' On the BMS page the controller's name stands above the title block, higher than the project name in it.
                lines = File.ReadAllLines(Path.Combine(s.Output, "OU-1_Piping_Wiring_2.dxf"))
                Assert.True(CDbl(y("CC-Main")) > CDbl(y("Tokiwa Tower")))
            End Sub)
    End Sub

    <Fact>
    Public Sub Job17_ExportSubmittalDocuments_CopiesTheDocsToTheChosenFolder()
        ProgramDriver.Run(Of ExportScript)(
            Sub(s)
                Assert.Contains("OU-100_02.pdf", s.Successes)
                Assert.True(s.Exported)
            End Sub)
    End Sub

    <Fact>
    Public Sub Job16_ImportSubmittalDocuments_CopiesRecognizedPdfsIntoTheDocsFolder()
        ProgramDriver.Run(Of ImportScript)(
            Sub(s)
                Assert.Equal({"OU-80_01.pdf"}, s.Successes)
                Assert.Equal({"leaflet.pdf"}, s.Failures)
                Assert.True(s.Imported)
                Assert.Equal("Submittal Document Import", s.Title)
            End Sub)
    End Sub


    Public Class CheckScript
        Inherits DocumentScript

        Public Property Systems As String()
        Public Property Checks As String()
        Public Property Pages As Integer
        Public Property PrintsIntoPreview As Boolean

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            If index <= 2 Then Return OpenSystem(index)
            Select Case index
                Case 3
                    Dim relay = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing Then Return False
                    ClickLater(relay, Item(relay, "SystemCheckToolStripButton"))
                Case 4
                    Dim window = Find(Of PrintAndCheckWindow)()
                    If window Is Nothing Then Return False
                    Systems = Cells(window, "RelaySheet")
                    Checks = Cells(window, "CheckSheet")
                    ClickLater(window, Item(window, "PrintPreviewToolStripButton"))
                Case 5
                    ' The pages the preview control has made from the document, once it has shown them.
                    Dim dialog = Find(Of EnhancedPrintPreviewDialog)()
                    If Not NoMessage() OrElse dialog Is Nothing Then Return False
                    Dim preview = dialog.Controls.OfType(Of PrintPreviewControl)().Single()
                    Dim pages = GetType(PrintPreviewControl).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                        .Single(Function(f) f.FieldType Is GetType(Drawing.Printing.PreviewPageInfo())).GetValue(preview)
                    If pages Is Nothing Then Return False
                    Me.Pages = CType(pages, Array).Length
                    ' What the preview's Print button prints through once the pages are shown.
                    PrintsIntoPreview = dialog.Document.PrintController.IsPreview
                    dialog.Close()
                Case 6
                    If Find(Of EnhancedPrintPreviewDialog)() IsNot Nothing Then Return False
                    Return CloseWindow(Find(Of PrintAndCheckWindow)())
                Case 7
                    If Not NoMessage() OrElse Find(Of PrintAndCheckWindow)() IsNot Nothing Then Return False
                    Return CloseWindow(Find(Of SimpleRelayWindow)())
                Case 8
                    Return NoMessage() AndAlso ExitProgram()
                Case Else
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>The texts of all cells of a sheet, row by row.</summary>
        Private Shared Function Cells(ByVal form As Form, ByVal name As String) As String()
            Dim sheet = Control(Of GrapeCity.Win.ElTabelle.Sheet)(form, name)
            Return Enumerable.Range(0, sheet.MaxRows).SelectMany(Function(row) Enumerable.Range(0, sheet.MaxColumns).Select(Function(col) CStr(sheet(col, row).Value))).ToArray()
        End Function
    End Class

    <Fact>
    Public Sub Job32_PrintAndSystemCheck_ListsAndChecksTheSystemAndPreviewsIt()
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(Of CheckScript)(
            Sub(s)
                Assert.Contains("OU-1", s.Systems)
                Assert.Contains("OU-1", s.Checks)
                Assert.Contains("Tokiwa Tower", s.Checks)
                Assert.False(s.PrintsIntoPreview)
                If Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
                    ' Under Mono the preview needs an installed printer; without one it says so.
                    Assert.Equal({"No printers are installed."}, s.Messages)
                Else
                    Assert.Empty(s.Messages)
                    Assert.True(s.Pages > 0)
                End If
            End Sub)
    End Sub

    Public Class OutdoorScript
        Inherits DocumentScript

        Public Property Unit As String()
        Public Property SubmittalEnabled As Boolean
        Public Property Link As String

        Protected Overrides Function DoStep(ByVal index As Integer) As Boolean
            If index <= 2 Then Return OpenSystem(index)
            Select Case index
                Case 3
                    Dim relay = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing Then Return False
                    ' The submittal document of OU-80, the model of the unit's capacity.
                    Directory.CreateDirectory(DocsFolder())
                    File.WriteAllText(Path.Combine(DocsFolder(), "OU-80_01.pdf"), "%PDF-1.4")
                    ClickLater(relay, Item(relay, "OutdoorToolStripButton"))
                Case 4
                    Dim dialog = Find(Of OutdoorUnitDialog)()
                    If dialog Is Nothing Then Return False
                    Unit = SheetTexts(dialog, "OutdoorUnitSheet")
                    SubmittalEnabled = Item(dialog, "SubmittalDocumentToolStripButton").Enabled
                    Link = CStr(Item(dialog, "LinkToolStripStatusLabel").Tag)
                    dialog.Close()
                Case 5
                    If Not NoMessage() OrElse Find(Of OutdoorUnitDialog)() IsNot Nothing Then Return False
                    Return CloseWindow(Find(Of SimpleRelayWindow)())
                Case 6
                    Return NoMessage() AndAlso ExitProgram()
                Case Else
                    Return False
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job37_OutdoorUnitData_ShowsTheUnitAndFindsItsSubmittalDocument()
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(Of OutdoorScript)(
            Sub(s)
                Assert.Equal({"OU-1", CStr(CInt(Midarel.UnitTypes.DX)), "1"}, s.Unit.Skip(1).Take(3))
                Assert.True(s.SubmittalEnabled)
                Assert.Equal("http://www.example.com/", s.Link)
                Assert.Empty(s.Messages)
            End Sub)
    End Sub

End Class
