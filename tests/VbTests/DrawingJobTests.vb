Imports System.IO
Imports Midarel.Entity
Imports Midarel.St
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control.Design

''' <summary>
''' The drawing jobs: the piping connection diagram (28), its debug views (29) and the simple
''' drawing editor (36), each on a project written the way the program writes it.
''' </summary>
Public Class DrawingJobTests

    ''' <summary>Starts the program afresh: no state file, so the project list starts empty.</summary>
    Private Shared Sub Run(Of T As DrawingScript)(ByVal check As Action(Of T))
        ' Removing it before every run keeps projects from an earlier test out of the history that
        ' OpenProject reads back at step 2.
        File.Delete(Path.Combine(ProgramDriver.ProgramFolder, "data", "Parameter.xml"))
        ProgramDriver.Run(check)
    End Sub

    ''' <summary>
    ''' Shared base of the job scripts: each subclass's RunStep handles one step index at a time,
    ''' using OpenProject or OpenDiagram for the opening steps, Later and the click helpers to start
    ''' actions that may open modal windows, and Settle to wait for them; _messages and _busy carry
    ''' that state from step to step.
    ''' </summary>
    Public MustInherit Class DrawingScript
        Inherits ProgramScript

        ''' <summary>
        ''' Filled by Settle, which hands this list to Acknowledge; the tests compare its contents
        ''' with the message boxes they expect.
        ''' </summary>
        Private ReadOnly _messages As New List(Of String)
        ''' <summary>
        ''' True from the moment Later queues an action until that action returns or throws.
        ''' </summary>
        Private _busy As Boolean

        ''' <summary>The texts of the message boxes the program showed, in order.</summary>
        Public ReadOnly Property Messages As String()
            Get
                ' ToArray returns a copy, so boxes answered later don't change an array already
                ' read.
                Return _messages.ToArray()
            End Get
        End Property

        Protected Shared ReadOnly Property Main As MainWindow
            Get
                ' Nothing until the main window exists; OpenProject's step 0 checks for that.
                Return Find(Of MainWindow)()
            End Get
        End Property

        ''' <summary>Runs <paramref name="action" /> once the step has returned, so that a modal dialog it opens doesn't hold the step.</summary>
        Protected Sub Later(ByVal form As Form, ByVal action As Action)
            ' Set before queuing, so a Settle call made before the action runs already reports it
            ' as pending.
            _busy = True
            ' BeginInvoke posts the delegate to the form's message loop and returns at once; the
            ' action runs on the UI thread when that loop next processes messages.
            form.BeginInvoke(New MethodInvoker(
                Sub()
                    Try
                        action()
                    Finally
                        ' Cleared in Finally so that an action that throws doesn't leave Settle
                        ' returning False for good.
                        _busy = False
                    End Try
                End Sub))
        End Sub

        Protected Sub ClickLater(ByVal form As Form, ByVal name As String)
            ' The item is looked up now, while the step runs; only its click is deferred.
            Dim target As ToolStripItem = Item(form, name)
            Later(form, AddressOf target.PerformClick)
        End Sub

        ''' <summary>True once the last action has returned; until then answers its message boxes with OK (or Yes).</summary>
        Protected Function Settle() As Boolean
            ' Acknowledge runs on every call, before _busy is looked at, because a message box
            ' opened by the queued action keeps that action from returning until the box is
            ' answered; whenever Acknowledge returns True, Settle returns False without looking at
            ' _busy.
            Return Not Acknowledge(_messages) AndAlso Not _busy
        End Function

        ''' <summary>Steps 0-2: a new project (File > Create), given one outdoor unit with three indoor units in its file, opened with Next.</summary>
        Protected Function OpenProject(ByVal index As Integer, ByVal selection As SystemSelection, ByVal withUnits As Boolean) As Boolean
            ' Each index is one step; a step returns False, doing nothing, while the window it
            ' needs isn't there yet, and True once it has acted.
            Select Case index
                Case 0
                    If Main Is Nothing Then Return False
                    ' Clicked through Later, so the project dialog it opens is found by step 1
                    ' instead of holding this step.
                    ClickLater(Main, "OperationCreateProjectToolStripMenuItem")
                Case 1
                    Dim dialog As ProjectDialog = Find(Of ProjectDialog)()
                    If dialog Is Nothing Then Return False
                    ' Only these two fields are filled before Save; the other dialog fields keep
                    ' whatever they start with.
                    Control(Of TextBox)(dialog, "PropertyNameTextBox").Text = "Office"
                    Control(Of ComboBox)(dialog, "CustomerNameComboBox").Text = "Customer"
                    ClickLater(dialog, "SaveToolStripButton")
                Case 2
                    ' Waits until Save has returned and the project sheet has at least one row.
                    If Not Settle() OrElse Control(Of SettingSheet)(Main, "ProjectSheet").MaxRows = 0 Then Return False
                    ' The last history entry is taken as the project just created; its settings
                    ' file is edited directly, between Save and Next.
                    Dim file As String = Main.Parameter.Project.HistoryCollection.Last().FilePath
                    Dim manager As New Midarel.St.Manager.SettingManager()
                    Dim settings As Settings = manager.Read(file)
                    settings.Frequency = 50
                    settings.Customer = "Normal"
                    settings.SystemSetting.SystemSelection = selection
                    settings.SystemSetting.CoolingTemperature = 35D
                    settings.SystemSetting.HeatingTemperature = 7D
                    If withUnits Then
                        ' One outdoor unit, No 1, then in the loop three indoor units whose
                        ' ModelID, CapacityNo and name number all equal the loop value (IU-1,
                        ' IU-2, IU-3), each on outdoor unit 1 and each added to its
                        ' ConnectedIndoor list.
                        Dim outdoor As New OutdoorSetting With {.No = 1, .UnitName = "OU-1", .UnitType = UnitTypes.DX, .CapacityNo = 1}
                        settings.OutdoorSettings.Add(outdoor)
                        For Each capacity As Integer In {1, 2, 3}
                            settings.ZoneSetting.Add(New IndoorSetting With {.ModelID = capacity, .UnitName = "IU-" & capacity, .UnitType = UnitTypes.DX,
                                                     .ModelType = ModelTypes.Cassette, .CapacityNo = capacity, .OutdoorUnitNo = 1,
                                                     .FanSpeed = Midarel.FanSpeeds.High, .CoolingDry = 27, .CoolingWet = 19, .HeatingWet = 20})
                            outdoor.ConnectedIndoor.Add(capacity)
                        Next
                    End If
                    ' Written back before Next is clicked at the end of the same step.
                    manager.Write(file, settings, False)
                    ClickLater(Main, "OperationNextToolStripMenuItem")
            End Select
            ' Indexes above 2 match no case and also return True.
            Return True
        End Function

        ''' <summary>Steps 0-4: the project's indoor unit list, then Next > piping connection diagram.</summary>
        Protected Function OpenDiagram(ByVal index As Integer) As Boolean
            ' Steps 0-2 reuse OpenProject with the hydronic unit list selection and the three
            ' indoor units written in.
            If index <= 2 Then Return OpenProject(index, SystemSelection.HydronicUnitList, True)
            If index = 3 Then
                Dim list As IndoorListWindow = Find(Of IndoorListWindow)()
                If list Is Nothing Then Return False
                ' The diagram entry of the Next split button is clicked first, then the split
                ' button's own button part (PerformButtonClick, not the drop-down) is pressed
                ' through Later; step 4 waits for the diagram window.
                CType(Item(list, "NextUnitConnectionDrawToolStripMenuItem"), ToolStripMenuItem).PerformClick()
                Dim nextButton = CType(Item(list, "NextToolStripSplitButton"), ToolStripSplitButton)
                Later(list, AddressOf nextButton.PerformButtonClick)
                Return True
            End If
            ' Step 4 and every later index: True once the queued Next has settled and the diagram
            ' window exists.
            Return Settle() AndAlso Find(Of UnitConnectionDrawWindow)() IsNot Nothing
        End Function

        Protected Shared Function Canvas(ByVal window As Form) As DesignDraw
            Return Control(Of DesignDraw)(window, "UnitDesignDraw")
        End Function

        ''' <summary>The screen point at the middle of the unit <paramref name="key" /> on the canvas.</summary>
        Protected Shared Function ScreenPoint(ByVal window As Form, ByVal key As String) As Point
            ' Finds the unit by its KEY tag: after the tagged object is selected,
            ' GetObjectParameter fills the dictionary and its first value is used; First throws if
            ' no object carries the key.
            Dim draw As DesignDraw = Canvas(window)
            draw.ObjectSelectTag("KEY", key)
            Dim objects As New Dictionary(Of Integer, ObjectProperty)
            draw.GetObjectParameter(objects)
            Dim target As ObjectProperty = objects.Values.First()
            ' Centre in drawing units, times Zoom, plus AutoScrollPosition (zero or negative once
            ' scrolled) gives client pixels: Left 100, Right 140, Top 50, Bottom 70, Zoom 1.5 and
            ' scroll (-20, 0) give (120 × 1.5 - 20, 60 × 1.5) = (160, 90), which PointToScreen
            ' then converts.
            Return draw.PointToScreen(New Point(CInt((target.Left + target.Right) / 2 * draw.Zoom) + draw.AutoScrollPosition.X,
                                                CInt((target.Top + target.Bottom) / 2 * draw.Zoom) + draw.AutoScrollPosition.Y))
        End Function

        ''' <summary>Ends a drag of <paramref name="data" /> on the unit <paramref name="key" />, as the canvas gets it.</summary>
        Protected Shared Sub Drop(ByVal window As Form, ByVal key As String, ByVal data As String)
            ' DragEventArgs takes screen coordinates, so the point from ScreenPoint is passed as
            ' it is.
            Dim point As Point = ScreenPoint(window, key)
            ' No mouse drag happens: OnDragDrop is raised on the canvas directly with the text
            ' data, Copy and Move allowed and Copy as the effect.
            Raise(Canvas(window), "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, data), 0, point.X, point.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Copy))
        End Sub

        ''' <summary>What the Y-joint button of the diagram window drags.</summary>
        Protected Shared Function YJoint(ByVal window As Form) As String
            ' The drag text is the DataType number and the button's Tag joined by a colon, the
            ' same form the steps build with DataType.Indoor and a unit number.
            Return String.Format("{0}:{1}", CInt(DataType.Joint), Control(Of Button)(window, "JointButton2").Tag)
        End Function

        ''' <summary>Presses the left button on the unit <paramref name="key" /> and double-clicks it.</summary>
        Protected Sub DoubleClick(ByVal window As Form, ByVal key As String)
            Dim draw As DesignDraw = Canvas(window)
            ' The cursor is moved onto the unit as well, and the same point is converted to client
            ' coordinates for the mouse-down arguments.
            Cursor.Position = ScreenPoint(window, key)
            Dim point As Point = draw.PointToClient(Cursor.Position)
            ' The mouse-down is raised at once; only the double-click goes through Later, since in
            ' the pipe-length scripts it opens PipeLengthDialog, which later steps look for.
            Raise(draw, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0))
            Later(window, Sub() Raise(draw, "OnDoubleClick", EventArgs.Empty))
        End Sub

        ''' <summary>Drags with the mouse from where <paramref name="startDrag" /> begins it to the unit <paramref name="key" /> and drops there.</summary>
        Protected Sub DragTo(ByVal window As Form, ByVal source As System.Windows.Forms.Control, ByVal startDrag As Action, ByVal key As String)
            Dim target As Point = ScreenPoint(window, key)
            ' A 200 ms timer drives the pointer while the drag runs: tick 1 puts the cursor on the
            ' target, tick 2 one pixel to the right so that it moves, and from tick 3 on the
            ' QueryContinueDrag handler answers Drop once.
            Dim ticks As Integer = 0
            Dim timer As New Timer With {.Interval = 200}
            Dim dropped As Boolean = False
            ' The button is let go once: Mono asks again while the drop's own dialog is open.
            Dim release As QueryContinueDragEventHandler =
                Sub(s, e)
                    ' Until three ticks have passed the handler leaves e.Action as it is, and
                    ' after the drop it doesn't touch it again.
                    If ticks < 3 OrElse dropped Then Return
                    e.Action = DragAction.Drop
                    dropped = True
                End Sub
            ' QueryContinueDrag is raised on the control that started the drag, so source must be
            ' the control that startDrag begins the drag from.
            AddHandler source.QueryContinueDrag, release
            AddHandler timer.Tick,
                Sub()
                    ticks += 1
                    ' The pointer moves over the unit, the drag follows it, and then the button is let go.
                    If ticks <= 2 Then Cursor.Position = New Point(target.X + ticks - 1, target.Y)
                End Sub
            ' Started before the drag, so ticks are counted from here; the timer keeps ticking
            ' inside the drag's own message loop.
            timer.Start()
            Later(window,
                Sub()
                    Try
                        ' startDrag returns only when the drag is over, so the timer and handler
                        ' are removed in Finally even if it throws.
                        startDrag()
                    Finally
                        timer.Dispose()
                        RemoveHandler source.QueryContinueDrag, release
                    End Try
                End Sub)
        End Sub

        ''' <summary>Drags the button <paramref name="name" /> of the diagram window onto the unit <paramref name="key" />.</summary>
        Protected Sub DragTo(ByVal window As UnitConnectionDrawWindow, ByVal name As String, ByVal key As String)
            Dim button As Button = Control(Of Button)(window, name)
            ' startDrag raises the button's mouse-down at its centre; the button itself is the
            ' drag source that the release handler is attached to.
            DragTo(window, button, Sub() Raise(button, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, button.Width \ 2, button.Height \ 2, 0)), key)
        End Sub

        ''' <summary>Right-clicks the unit <paramref name="key" /> and clicks <paramref name="name" /> on the menu that opens; False (and no click) where that entry is greyed.</summary>
        Protected Function ContextClick(ByVal window As Form, ByVal key As String, ByVal name As String) As Boolean
            ' The menu is shown at the unit's point after ScreenPoint has selected its KEY object,
            ' and the entry's state is read while the menu is open.
            Dim menu As ContextMenuStrip = Canvas(window).ContextMenuStrip
            Cursor.Position = ScreenPoint(window, key)
            menu.Show(Cursor.Position)
            Dim entry As ToolStripItem = menu.Items(name)
            ' A menu that did not open counts as greyed; either way it is closed before the click
            ' is queued.
            Dim enabled As Boolean = menu.Visible AndAlso entry.Enabled
            menu.Close()
            If enabled Then Later(window, AddressOf entry.PerformClick)
            Return enabled
        End Function

        ''' <summary>The texts drawn on the canvas.</summary>
        Protected Shared Function Texts(ByVal window As Form) As String()
            Dim draw As DesignDraw = Canvas(window)
            ' Every object is selected before GetObjectParameter fills the dictionary, as
            ' ScreenPoint selects one object before the same call.
            draw.ObjectSelectAll(True)
            Dim objects As New Dictionary(Of Integer, ObjectProperty)
            draw.GetObjectParameter(objects)
            draw.ObjectSelectOne()
            ' Empty texts are dropped; the tests pick runs of neighbouring texts out of this array
            ' with SkipWhile and Take, so its order is what they check.
            Return objects.Values.Select(Function(o) o.Text).Where(Function(t) t <> "").ToArray()
        End Function

        ''' <summary>The key of the first free branch below <paramref name="parentKey" />.</summary>
        Protected Shared Function FreeBranch(ByVal settings As Settings, ByVal parentKey As String) As String
            ' Dummy entries with that parent, lowest ChildIndex first; First throws when the
            ' parent has no free branch left.
            Return settings.DummyCollection.Where(Function(d) d.DrawParentKey = parentKey).OrderBy(Function(d) d.ChildIndex).First().DrawKey
        End Function

        ''' <summary>The drawn tree as "child&lt;parent" pairs of the indoor units and joints.</summary>
        Protected Shared Function Tree(ByVal settings As Settings) As String()
            ' Each indoor unit, joint and FS unit becomes "DrawKey<DrawParentKey", such as
            ' "J10001<J10000".
            Dim units = settings.ZoneSetting.GetIndoorList(True).Select(Function(i) i.DrawKey & "<" & i.DrawParentKey) _
                .Concat(settings.JointSettings.Select(Function(j) j.DrawKey & "<" & j.DrawParentKey)) _
                .Concat(settings.FSUnitSettings.Select(Function(f) f.DrawKey & "<" & f.DrawParentKey))
            ' An entry with both keys empty is just "<" and is dropped; sorting makes the array
            ' comparable with the tests' fixed lists whatever order the collections hold.
            Return units.Where(Function(u) u <> "<").OrderBy(Function(u) u).ToArray()
        End Function

        ''' <summary>Ends the program without the exit question.</summary>
        Protected Shared Function ExitProgram(ByVal window As BaseWindow) As Boolean
            ' The flag is set before Application.Exit; True is returned so a step can end with
            ' Return ExitProgram(...).
            window.Parameter.Project.IgnoreProjectConfirmMessage = True
            Application.Exit()
            Return True
        End Function
    End Class

#Region "28. Piping connection diagram"
    ''' <summary>
    ''' Steps 5-9 build the joints J10000 under O1 and J10001 under J10000, put the three indoor
    ''' units under them, enter a branch length, undo and redo the last drop and save; the last step
    ''' reads the saved file back and exits.
    ''' </summary>
    Public Class DiagramScript
        Inherits DrawingScript
        Public Property Drawn As String()
        Public Property Undone As String()
        Public Property Redone As String()
        Public Property DrawnTexts As String()
        Public Property SavedLengths As Double()
        Public Property SavedTree As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index <= 4 Then Return OpenDiagram(index)
            ' Every step from 5 waits for Settle unless a PipeLengthDialog is open: that modal
            ' dialog keeps the queued drag from returning, so _busy stays True until step 7 closes
            ' it.
            If Find(Of PipeLengthDialog)() Is Nothing AndAlso Not Settle() Then Return False
            Dim window As UnitConnectionDrawWindow = Find(Of UnitConnectionDrawWindow)()
            Dim settings As Settings = window.Parameter.Settings
            Select Case index
                Case 5
                    ' A Y-joint on the outdoor unit's pipe, then one on the joint's first branch.
                    DragTo(window, "JointButton2", FreeBranch(settings, "O1"))
                Case 6
                    ' The second joint goes on the first free branch of J10000; step 7 expects
                    ' this drop to have opened PipeLengthDialog.
                    DragTo(window, "JointButton2", FreeBranch(settings, "J10000"))
                Case 7
                    Dim dialog As PipeLengthDialog = Find(Of PipeLengthDialog)()
                    If dialog Is Nothing Then Return False
                    Control(Of NumericUpDown)(dialog, "ActualPipeNumericUpDown").Value = 12
                    Dim ok As Button = Control(Of Button)(dialog, "OKActionButton")
                    ' OK is clicked through the dialog's own BeginInvoke, so the dialog closes
                    ' after this step has returned.
                    dialog.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                Case 8
                    ' The connected indoor units dragged from the list onto the free branches.
                    For Each no As Integer In {1, 2, 3}
                        ' Each pass re-reads the first dummy of outdoor unit 1 as the collection
                        ' then stands, so units 1, 2 and 3 go where the test's tree finds them: I1
                        ' under J10000, I2 and I3 under J10001.
                        Drop(window, settings.DummyCollection.First(Function(d) d.DrawOutdoorUnitNo = 1).DrawKey, String.Format("{0}:{1}", CInt(DataType.Indoor), no))
                    Next
                Case 9
                    Drawn = Tree(settings)
                    DrawnTexts = Texts(window)
                    ' Undo and Redo are clicked directly and the tree is re-read after each; the
                    ' test expects Undo to take back only the last unit, I3.
                    Item(window, "UndoToolStripButton").PerformClick()
                    Undone = Tree(window.Parameter.Settings)
                    Item(window, "RedoToolStripButton").PerformClick()
                    Redone = Tree(window.Parameter.Settings)
                    ' Save goes through Later because it shows a save question, which Settle
                    ' answers and records in Messages.
                    ClickLater(window, "SaveToolStripButton")
                Case Else
                    ' The file at the window's current history path is read back, so the last two
                    ' properties show what Save wrote and not the window's settings.
                    Dim saved As Settings = New Midarel.St.Manager.SettingManager().Read(window.CurrentHistory.FilePath)
                    SavedLengths = saved.JointSettings.Select(Function(j) j.ActualPipeLength).ToArray()
                    SavedTree = Tree(saved)
                    Return ExitProgram(window)
            End Select
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Runs the diagram script from a fresh start and checks the tree after drawing, Undo and Redo,
    ''' the labels, the single save question and what the file holds.
    ''' </summary>
    <Fact>
    Public Sub Job28_PipingDiagram_DropsJointsAndUnitsSizesThePipesAndSaves()
        Run(Of DiagramScript)(
            Sub(s)
                ' The joint keys J10000 and J10001 are the ones the steps drop onto; the same
                ' sorted tree is expected after drawing, after Redo and from the saved file.
                Dim tree As String() = {"I1<J10000", "I2<J10001", "I3<J10001", "J10000<O1", "J10001<J10000"}
                Assert.Equal(tree, s.Drawn)
                ' The joints are chosen by the horsepower below them (8 HP and 4.5 HP), the branch
                ' pipe by the indoor units it feeds; the length is the one entered in the dialog.
                Assert.Equal({"YJ-40", "YJ-16", "Φ15.88mm", "Φ9.52mm", "12.0m"}, s.DrawnTexts.SkipWhile(Function(t) t <> "YJ-40").Take(5).ToArray())
                Assert.Equal({"I1<J10000", "I2<J10001", "J10000<O1", "J10001<J10000"}, s.Undone)
                Assert.Equal(tree, s.Redone)
                Assert.Equal({"Do you want to save the project?"}, s.Messages)
                ' Only the second joint, whose dialog step 7 answered, has the entered 12 m; the
                ' first holds 0.
                Assert.Equal({0.0, 12.0}, s.SavedLengths)
                Assert.Equal(tree, s.SavedTree)
            End Sub)
    End Sub

    ''' <summary>An indoor unit cut and pasted, then copied and pasted, onto the free branch of a joint (right-click menu).</summary>
    Public Class PasteScript
        Inherits DrawingScript
        Public Property Pasted As Boolean()
        Public Property Moved As Integer()
        Public Property Copied As String()
        Public Property Connected As Integer()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index <= 4 Then Return OpenDiagram(index)
            ' Step 10 is the last; any index past it returns False, and every step from 5 waits
            ' for Settle first.
            If index > 10 OrElse Not Settle() Then Return False
            Dim window As UnitConnectionDrawWindow = Find(Of UnitConnectionDrawWindow)()
            Dim settings As Settings = window.Parameter.Settings
            Select Case index
                Case 5
                    ' Both drops are raised directly within this one step: a joint on the outdoor
                    ' unit's branch, then indoor unit 1 on that joint's first free branch.
                    Drop(window, FreeBranch(settings, "O1"), YJoint(window))
                    Drop(window, FreeBranch(settings, "J10000"), String.Format("{0}:{1}", CInt(DataType.Indoor), 1))
                Case 6
                    ' I1's ChildIndex before the cut; step 8 adds its index after the paste, and
                    ' the test expects 0 then 1.
                    Moved = {settings.ZoneSetting.GetIndoorSetting(1).ChildIndex}
                    ContextClick(window, "I1", "CutToolStripMenuItem")
                Case 7
                    ' ContextClick returns False and clicks nothing when the Paste entry is
                    ' greyed; the test expects both pastes to have been enabled.
                    Pasted = {ContextClick(window, FreeBranch(settings, "J10000"), "PasteToolStripMenuItem")}
                Case 8
                    Moved = {Moved(0), settings.ZoneSetting.GetIndoorSetting(1).ChildIndex}
                    ContextClick(window, "I1", "CopyToolStripMenuItem")
                Case 9
                    Pasted = {Pasted(0), ContextClick(window, FreeBranch(settings, "J10000"), "PasteToolStripMenuItem")}
                Case Else
                    Copied = Tree(settings)
                    ' ConnectedIndoor of outdoor unit 1 as the window holds it, without saving.
                    Connected = settings.OutdoorSettings.GetOutdoorSetting(1).ConnectedIndoor.ToArray()
                    ' Marked as saved before the exit; the test expects Messages to stay empty.
                    window.IsSaved = True
                    Return ExitProgram(window)
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub CutCopyAndPaste_PutAnIndoorUnitOnAFreeBranch()
        Run(Of PasteScript)(
            Sub(s)
                Assert.Equal({True, True}, s.Pasted)
                ' Cut and paste moves the unit to the joint's other branch; copy and paste adds
                ' unit 4, connected to the outdoor unit, on the branch it left.
                Assert.Equal({0, 1}, s.Moved)
                Assert.Equal({"I1<J10000", "I4<J10000", "J10000<O1"}, s.Copied)
                Assert.Equal({1, 2, 3, 4}, s.Connected)
                Assert.Empty(s.Messages)
            End Sub)
    End Sub

    ''' <summary>The main pipe's lengths, entered on the joint under the outdoor unit (double-click), are kept and drawn.</summary>
    Public Class MainPipeScript
        Inherits DrawingScript
        Public Property Reopened As Decimal()
        Public Property EditedTexts As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index <= 4 Then Return OpenDiagram(index)
            ' Step 9 is the last; later indexes return False, and the window and dialog are looked
            ' up again at every step.
            If index > 9 Then Return False
            Dim window As UnitConnectionDrawWindow = Find(Of UnitConnectionDrawWindow)()
            Dim dialog As PipeLengthDialog = Find(Of PipeLengthDialog)()
            Select Case index
                Case 5
                    Drop(window, FreeBranch(window.Parameter.Settings, "O1"), YJoint(window))
                    ' The double-click on the new joint opens PipeLengthDialog, which step 6 waits
                    ' for.
                    DoubleClick(window, "J10000")
                Case 6
                    If dialog Is Nothing Then Return False
                    Control(Of NumericUpDown)(dialog, "ActualPipeNumericUpDown").Value = 12
                    Control(Of NumericUpDown)(dialog, "EquivalentPipeNumericUpDown").Value = 15
                    Dim ok As Button = Control(Of Button)(dialog, "OKActionButton")
                    ' No Settle here: the open dialog keeps the queued double-click, and so _busy,
                    ' from finishing until OK is pressed.
                    dialog.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                Case 7
                    ' Waits until the dialog has closed and the double-click has settled before
                    ' reading the canvas and opening the dialog again.
                    If dialog IsNot Nothing OrElse Not Settle() Then Return False
                    EditedTexts = Texts(window)
                    DoubleClick(window, "J10000")
                Case 8
                    If dialog Is Nothing Then Return False
                    Reopened = {Control(Of NumericUpDown)(dialog, "ActualPipeNumericUpDown").Value, Control(Of NumericUpDown)(dialog, "EquivalentPipeNumericUpDown").Value}
                    ' Setting DialogResult closes the modal dialog, returning Cancel to the code
                    ' that showed it.
                    dialog.DialogResult = DialogResult.Cancel
                Case Else
                    If dialog IsNot Nothing OrElse Not Settle() Then Return False
                    window.IsSaved = True
                    Return ExitProgram(window)
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub MainPipeLength_IsKeptAndDrawnOnTheOutdoorUnit()
        Run(Of MainPipeScript)(
            Sub(s)
                Assert.Equal({12D, 15D}, s.Reopened)
                ' L1 starts the run of texts checked: the two pipe sizes and the two entered
                ' lengths follow it.
                Assert.Equal({"L1", "Φ22.22mm", "Φ9.52mm", "12.0m", "15.0m"}, s.EditedTexts.SkipWhile(Function(t) t <> "L1").Take(5).ToArray())
            End Sub)
    End Sub

    ''' <summary>A branch pipe edited past the allowable length (double-click on the joint) is drawn and reported.</summary>
    Public Class PipeLimitScript
        Inherits DrawingScript
        Public Property EditedTexts As String()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index <= 4 Then Return OpenDiagram(index)
            ' No Settle before step 5 and no upper bound on the index; each step checks the
            ' condition it needs itself.
            Dim window As UnitConnectionDrawWindow = Find(Of UnitConnectionDrawWindow)()
            Dim settings As Settings = window.Parameter.Settings
            Select Case index
                Case 5
                    Drop(window, FreeBranch(settings, "O1"), YJoint(window))
                    ' The first joint is dropped now and the second through Later, since it opens
                    ' PipeLengthDialog, which step 6 answers with its default values.
                    Later(window, Sub() Drop(window, FreeBranch(settings, "J10000"), YJoint(window)))
                Case 6
                    Dim dialog As PipeLengthDialog = Find(Of PipeLengthDialog)()
                    If dialog Is Nothing Then Return False
                    Dim ok As Button = Control(Of Button)(dialog, "OKActionButton")
                    dialog.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                Case 7
                    If Not Settle() Then Return False
                    ' Units 2 and 3 each go on J10001's first free branch as it stands at that
                    ' moment, then J10001 is double-clicked to open its dialog again.
                    For Each no As Integer In {2, 3}
                        Drop(window, FreeBranch(settings, "J10001"), String.Format("{0}:{1}", CInt(DataType.Indoor), no))
                    Next
                    DoubleClick(window, "J10001")
                Case 8
                    Dim dialog As PipeLengthDialog = Find(Of PipeLengthDialog)()
                    If dialog Is Nothing Then Return False
                    ' The first-branch-to-furthest-unit limit of this outdoor unit is 40 m.
                    Control(Of NumericUpDown)(dialog, "ActualPipeNumericUpDown").Value = 45
                    Control(Of NumericUpDown)(dialog, "EquivalentPipeNumericUpDown").Value = 45
                    Dim ok As Button = Control(Of Button)(dialog, "OKActionButton")
                    dialog.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                Case Else
                    ' Waits for the dialog to close and for Settle, which answers the over-length
                    ' message and records it.
                    If Find(Of PipeLengthDialog)() IsNot Nothing OrElse Not Settle() Then Return False
                    EditedTexts = Texts(window)
                    window.IsSaved = True
                    Return ExitProgram(window)
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub PipeLengthOverTheLimit_IsDrawnAndReported()
        Run(Of PipeLimitScript)(
            Sub(s)
                Assert.Equal({"YJ-16", "Φ15.88mm", "Φ9.52mm", "45.0m", "45.0m"}, s.EditedTexts.SkipWhile(Function(t) t <> "YJ-16").Take(5).ToArray())
                Assert.Equal({"The equivalent pipe length from the first branch to the furthest indoor unit exceeds the allowable length."}, s.Messages)
            End Sub)
    End Sub
#End Region

#Region "29. Debug drawing views"
    ''' <summary>
    ''' The debug tool strip stays hidden outside secret mode (which only the password opens); its
    ''' views' drawing code runs here as its buttons call it, on the diagram's canvas.
    ''' </summary>
    Public Class DebugViewScript
        Inherits DrawingScript
        ''' <summary>
        ''' Starts True, so the test fails if step 5 never ran to read the strip.
        ''' </summary>
        Public Property DebugStripShown As Boolean = True
        Public Property Views As String()()

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            If index <= 4 Then Return OpenDiagram(index)
            Dim window As UnitConnectionDrawWindow = Find(Of UnitConnectionDrawWindow)()
            DebugStripShown = Control(Of ToolStrip)(window, "DebugToolStrip").Visible
            Dim settings As Settings = window.Parameter.Settings
            ' A separate DesignManager builds the draw objects of outdoor unit 1 from the window's
            ' settings and equipment; PipeController.CheckInfo runs on that lineage before the
            ' views draw it.
            Dim manager As New Midarel.St.Graphics.DesignManager(settings, window.Parameter.Equipment)
            manager.Create(1)
            Dim lineage As Midarel.St.Graphics.DrawLineageEntity = manager.GetDrawObject(1)
            Call New Midarel.St.Controller.PipeController(settings, window.Parameter.Equipment).CheckInfo(lineage, False)
            ' UnitGraphics draws onto the window's canvas, so Texts reads back what each view put
            ' there.
            Dim graphics As New Midarel.St.Graphics.UnitGraphics(Canvas(window), settings, window.Parameter.Equipment)
            Dim draws As New List(Of Action) From {
                Sub() graphics.DrawWiringObject(lineage),
                Sub() graphics.DrawBlueprintObject(lineage),
                Sub() graphics.DrawSystemObject(),
                Sub() graphics.DrawAnnotationObject(New List(Of Midarel.St.Graphics.DrawLineageEntity) From {lineage}),
                Sub() graphics.DrawSystemList(),
                Sub() graphics.DrawOutdoorList(),
                Sub() graphics.DrawIndoorList()}
            ' Views keeps the order of draws, which is the order the test unpacks them in; the
            ' wiring view (index 0) is drawn with ExportType.Preview, the others with Blueprint,
            ' and each entry is the canvas texts right after its draw call.
            Views = draws.Select(
                Function(draw, i)
                    graphics.ExportType = If(i = 0, ExportType.Preview, ExportType.Blueprint)
                    draw()
                    Return Texts(window)
                End Function).ToArray()
            window.IsSaved = True
            ' Everything happens in step 5, which ends the program.
            Return ExitProgram(window)
        End Function
    End Class

    <Fact>
    Public Sub Job29_DebugViews_StayHiddenAndDrawTheSystem()
        Run(Of DebugViewScript)(
            Sub(s)
                Assert.False(s.DebugStripShown)
                Dim wiring, blueprint, system, annotation, systemList, outdoorList, indoorList As String()
                wiring = s.Views(0) : blueprint = s.Views(1) : system = s.Views(2) : annotation = s.Views(3)
                systemList = s.Views(4) : outdoorList = s.Views(5) : indoorList = s.Views(6)
                Assert.Contains("OU-1", wiring)
                Assert.Contains("OU-1", blueprint)
                Assert.Contains("OU-1", system)
                Assert.Contains("OU-80", annotation)
                Assert.Contains("OU-80", systemList)
                Assert.Contains("OU-80", outdoorList)
                Assert.Equal({"IU-1", "IU-2", "IU-3"}, indoorList.SkipWhile(Function(t) t <> "IU-1").Take(3).ToArray())
            End Sub)
    End Sub
#End Region

#Region "36. Simple drawing editor"
    ''' <summary>
    ''' Steps 0-3 create a relay panel mode project without units and open the simple drawing window
    ''' from the relay window; steps 4-7 drag a branch and two indoor units from the explorer bar,
    ''' check Undo, Redo and the information panel and change the outdoor type; steps 8-9 record,
    ''' save and exit the window, and the last step reads the relay window's settings and ends the
    ''' program.
    ''' </summary>
    Public Class SimpleDrawScript
        Inherits DrawingScript
        Public Property Drawn As String()
        Public Property Undone As String()
        Public Property InformationRows As Integer
        Public Property Converted As String()
        Public Property ConvertedTexts As String()
        Public Property RelayIndoors As Integer
        Public Property RelayFSUnits As Integer
        Public Property Missed As String()

        ''' <summary>Drags the explorer bar item <paramref name="key" /> onto the first free branch below <paramref name="parentKey" />.</summary>
        Protected Sub DragItem(ByVal window As SimpleDrawWindow, ByVal key As String, ByVal parentKey As String)
            Dim bar = Control(Of Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)(window, "EquipmentExplorerBar")
            ' Pressing on the item and moving the mouse raises the bar's ItemDragging.
            Dim itemDragging = CType(bar.GetType().GetField("ItemDragging", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(bar), [Delegate])
            ' The bar is the drag source passed to DragTo, so its QueryContinueDrag gets the
            ' release; the target is the first free branch below parentKey at the time of the
            ' call.
            DragTo(window, bar, Sub() itemDragging.DynamicInvoke(bar, New Infragistics.Win.UltraWinExplorerBar.CancelableItemEventArgs(bar.GetItemByKey(key))), FreeBranch(window.Parameter.Settings, parentKey))
        End Sub

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            ' Steps 0-2 reuse OpenProject with relay panel mode and no units written to the file.
            If index <= 2 Then Return OpenProject(index, SystemSelection.RelayPanelMode, False)
            If index = 3 Then
                Dim relay As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                If relay Is Nothing Then Return False
                ClickLater(relay, "CreateToolStripButton")
                Return True
            End If
            ' From step 4 on, every step first waits for Settle; step 4 also needs the simple
            ' drawing window to exist.
            If Not Settle() Then Return False
            Dim window As SimpleDrawWindow = Find(Of SimpleDrawWindow)()
            Select Case index
                Case 4
                    If window Is Nothing Then Return False
                    ' A branch item onto the outdoor unit's pipe, then two indoor items onto the
                    ' branches below J10000; the test expects I1 and I2 under J10000.
                    DragItem(window, "Branch02", "O1")
                Case 5
                    DragItem(window, "Indoor01", "J10000")
                Case 6
                    DragItem(window, "Indoor03", "J10000")
                Case 7
                    Missed = Unreachable(window, "MasterToolStrip")
                    Drawn = Tree(window.Parameter.Settings)
                    ' Undo and Redo are clicked directly, so the tree after Undo is read in the
                    ' same step, and the information button's dialog is found at once for its
                    ' CheckSheet row count.
                    Item(window, "UndoToolStripButton").PerformClick()
                    Undone = Tree(window.Parameter.Settings)
                    Item(window, "RedoToolStripButton").PerformClick()
                    Item(window, "InformationToolStripButton").PerformClick()
                    InformationRows = Control(Of GrapeCity.Win.ElTabelle.Sheet)(Find(Of InformationDisplayDialog)(), "CheckSheet").MaxRows
                    ' The heat recovery line-up connects its indoor units through FS units.
                    Dim outdoorType = CType(Item(window, "OutdoorTypeToolStripComboBox"), ToolStripComboBox)
                    ' Set through Later with MiniMulti's integer as SelectedValue; step 8 reads
                    ' the tree that results, with FS units between the joint and the indoor units.
                    Later(window, Sub() outdoorType.ComboBox.SelectedValue = CInt(UnitTypes.MiniMulti))
                Case 8
                    Converted = Tree(window.Parameter.Settings)
                    ConvertedTexts = Texts(window)
                    ClickLater(window, "SaveToolStripButton")
                Case 9
                    ' The last step waits until the simple drawing window is gone and the relay
                    ' window is found.
                    ClickLater(window, "FileExitToolStripMenuItem")
                Case Else
                    Dim relay As SimpleRelayWindow = Find(Of SimpleRelayWindow)()
                    If relay Is Nothing OrElse window IsNot Nothing Then Return False
                    ' The relay window's own settings, read after the drawing window has gone,
                    ' hold the two indoor units and two FS units the test expects.
                    RelayIndoors = relay.Parameter.Settings.ZoneSetting.GetIndoorList(True).Count
                    RelayFSUnits = relay.Parameter.Settings.FSUnitSettings.Count
                    ' Marked saved before ExitProgram, as in the other scripts.
                    relay.IsSaved = True
                    Return ExitProgram(relay)
            End Select
            Return True
        End Function
    End Class

    <Fact>
    Public Sub Job36_SimpleDrawing_DragsUnitsFromTheExplorerBarAndSavesTheSystem()
        Run(Of SimpleDrawScript)(
            Sub(s)
                Assert.Empty(s.Missed)
                Assert.Equal({"I1<J10000", "I2<J10000", "J10000<O1"}, s.Drawn)
                Assert.Equal({"I1<J10000", "J10000<O1"}, s.Undone)
                Assert.True(s.InformationRows > 0)
                Assert.Equal({"F1000<J10000", "F1001<J10000", "I1<F1000", "I2<F1001", "J10000<O1"}, s.Converted)
                Assert.Contains("FS-1L", s.ConvertedTexts)
                Assert.Equal({"Do you want to save the project?"}, s.Messages)
                Assert.Equal(2, s.RelayIndoors)
                Assert.Equal(2, s.RelayFSUnits)
            End Sub)
    End Sub

    ''' <summary>The information panel, opened and closed again, leaves Undo, Redo and Save as they were.</summary>
    Public Class ClosedInformationScript
        Inherits SimpleDrawScript

        Protected Overrides Function RunStep(ByVal index As Integer) As Boolean
            ' Only step 7 is replaced: the panel is opened and closed at once and Undo and Redo
            ' are clicked together through Later; every other step, including the save at step 8,
            ' runs as in SimpleDrawScript, so the outdoor type is never changed.
            If index <> 7 Then Return MyBase.RunStep(index)
            If Not Settle() Then Return False
            Dim window As SimpleDrawWindow = Find(Of SimpleDrawWindow)()
            Item(window, "InformationToolStripButton").PerformClick()
            ' Find must return the dialog right after the click, or Close throws.
            Find(Of InformationDisplayDialog)().Close()
            Dim undo As ToolStripItem = Item(window, "UndoToolStripButton"), redo As ToolStripItem = Item(window, "RedoToolStripButton")
            Later(window, Sub()
                              undo.PerformClick()
                              redo.PerformClick()
                          End Sub)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The connection ratio message follows the save question here: the system is saved without the
    ''' outdoor type change that SimpleDrawScript makes at step 7.
    ''' </summary>
    <Fact>
    Public Sub Job36_SimpleDrawing_SavesWithItsChecksAfterTheInformationPanelIsClosed()
        Run(Of ClosedInformationScript)(
            Sub(s) Assert.Equal({"Do you want to save the project?", "The connection ratio must be from 50 to 130 %."}, s.Messages))
    End Sub
#End Region

End Class
