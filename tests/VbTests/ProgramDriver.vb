Imports System.IO
Imports System.Threading

''' <summary>
''' A script that drives the running program from inside it. Its steps run one at a time on the
''' program's UI thread whenever the program is idle (also while a modal dialog is open); a step
''' returns True when it is done, and the next one then runs. Results go into properties, which the
''' test reads after the program has ended.
''' </summary>
Public MustInherit Class ProgramScript
    Inherits MarshalByRefObject
    Implements IMessageFilter

    Private _step As Integer
    Private _stepStarted As Date = Date.Now
    Private _loopTurned As Boolean = True
    Private WithEvents _ticker As New System.Windows.Forms.Timer With {.Interval = 100}

    ''' <summary>The first failure inside the program, as text; Nothing when none.</summary>
    Public Property Failure As String

    ''' <summary>Runs step number <paramref name="index" />; returns True when it is done.</summary>
    Protected MustOverride Function RunStep(ByVal index As Integer) As Boolean

    Public Sub Attach()
        AddHandler Application.Idle, AddressOf OnIdle
        AddHandler Application.ThreadException, Sub(s, e) Fail(e.Exception)
        Application.AddMessageFilter(Me)
        _ticker.Start()
    End Sub

    ' Under Mono a dialog that a step answered or closed leaves its loop only when that loop takes its next
    ' message, and Idle and the ticker can come before that, more than once. A step run then acts inside the
    ' closed dialog's loop, before the code after the dialog: a main window closed there no longer ends
    ' Application.Run. So the script runs at most once for each message the program's loop takes.
    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        _loopTurned = True
        Return False
    End Function

    ' The ticker keeps the steps running while the program waits, and ends a run whose step never finishes.
    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs) Handles _ticker.Tick
        If Failure IsNot Nothing OrElse Not _loopTurned Then Return
        _loopTurned = False
        Try
            If RunStep(_step) Then
                _step += 1
                _stepStarted = Date.Now
            ElseIf Date.Now - _stepStarted > TimeSpan.FromSeconds(60) Then
                Throw New TimeoutException("step " & _step & " did not finish; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & If(f.Visible, "", " (hidden)") & " '" & f.Text & "'")) & "; loops: " & New StackTrace().GetFrames().Count(Function(f) f.GetMethod().Name = "RunLoop") & "; " & String.Join(" < ", New StackTrace().GetFrames().Take(40).Select(Function(f) f.GetMethod().Name)))
            End If
        Catch ex As Exception
            Fail(ex)
        End Try
    End Sub

    Private Sub Fail(ByVal ex As Exception)
        ' The ticker goes on, so the program's thread keeps coming back from its waits.
        If Failure Is Nothing Then Failure = ex.ToString()
        ' Modal dialogs are closed through their own loops; then the program's loop ends.
        For Each form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            If form.Modal Then form.DialogResult = DialogResult.Cancel
        Next
        ' Only a Windows shutdown skips the exit question; the settings switch it off.
        For Each main In Application.OpenForms.OfType(Of Midarel.St.MainWindow)()
            main.Parameter.Project.IgnoreProjectConfirmMessage = True
        Next
        Application.Exit()
    End Sub

    ''' <summary>Calls the control's protected On<i>Event</i> <paramref name="method" />, as the input that raises the event does.</summary>
    Protected Shared Sub Raise(ByVal target As System.Windows.Forms.Control, ByVal method As String, ByVal args As EventArgs)
        GetType(System.Windows.Forms.Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ''' <summary>The open message box, or Nothing.</summary>
    Protected Shared Function OpenMessageBox() As Form
        Return Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>Answers the open message box; False while none is open.</summary>
    Protected Shared Function Answer(ByVal result As DialogResult) As Boolean
        Dim box As Form = OpenMessageBox()
        If box Is Nothing Then Return False
        box.DialogResult = result
        Return True
    End Function

    ''' <summary>
    ''' Answers the open message box and closes it (under Mono a box shown from a tab's Selecting
    ''' event stays open on DialogResult alone); False while none is open.
    ''' </summary>
    Protected Shared Function Reply(ByVal result As DialogResult) As Boolean
        Dim box As Form = OpenMessageBox()
        If box Is Nothing Then Return False
        box.DialogResult = result
        box.Close()
        Return True
    End Function

    ''' <summary>Answers the open message box with Yes when it offers Yes, else OK, and adds its text to <paramref name="texts" />; False while none is open.</summary>
    Protected Shared Function Acknowledge(ByVal texts As List(Of String)) As Boolean
        Dim box As Form = OpenMessageBox()
        If box Is Nothing Then Return False
        ' Mono's message box draws its text itself and keeps it in this field.
        texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
        box.DialogResult = If(box.Controls.OfType(Of Button)().Any(Function(b) b.DialogResult = DialogResult.Yes), DialogResult.Yes, DialogResult.OK)
        Return True
    End Function

    ''' <summary>Picks <paramref name="folder" /> in the program's folder dialog, node by node, and confirms.</summary>
    Protected Shared Function ChooseFolder(ByVal folder As String) As Boolean
        Dim dialog As Midarel.St.ShortcutSelectableFolderBrowserDialog = Find(Of Midarel.St.ShortcutSelectableFolderBrowserDialog)()
        If dialog Is Nothing Then Return False
        Dim tree As TreeView = Control(Of TreeView)(dialog, "FolderTreeView")
        Dim within = Function(n As TreeNode) TypeOf n.Tag Is String AndAlso (folder & "/").StartsWith(CStr(n.Tag).TrimEnd("/"c) & "/")
        Dim node As TreeNode = tree.Nodes.Cast(Of TreeNode)().Where(within).OrderBy(Function(n) CStr(n.Tag).Length).First()
        Do Until CStr(node.Tag).TrimEnd("/"c) = folder
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(within)
        Loop
        tree.SelectedNode = node
        Dim ok As Button = Control(Of Button)(dialog, "OKActionButton")
        dialog.BeginInvoke(New Action(AddressOf ok.PerformClick))
        Return True
    End Function

    ''' <summary>The visible open form of type <typeparamref name="T" />, or Nothing.</summary>
    Protected Shared Function Find(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>The control named <paramref name="name" /> on <paramref name="form" />.</summary>
    Protected Shared Function Control(Of T As System.Windows.Forms.Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The menu or tool strip item named <paramref name="name" /> on <paramref name="form" />.</summary>
    Protected Shared Function Item(ByVal form As Form, ByVal name As String) As ToolStripItem
        Return AllControls(form).OfType(Of ToolStrip)().SelectMany(Function(strip) AllItems(strip.Items)).First(Function(i) i.Name = name)
    End Function

    ''' <summary>The buttons of the strip <paramref name="name" /> on <paramref name="form" /> that the strip doesn't find under the middle of where it draws them, so a mouse click there misses them.</summary>
    Protected Shared Function Unreachable(ByVal form As Form, ByVal name As String) As String()
        Dim strip As ToolStrip = Control(Of ToolStrip)(form, name)
        Return strip.Items.OfType(Of ToolStripButton)().Where(Function(b) b.Visible AndAlso strip.GetItemAt(b.Bounds.X + b.Bounds.Width \ 2, b.Bounds.Y + b.Bounds.Height \ 2) IsNot b).Select(Function(b) b.Name).ToArray()
    End Function

    Private Shared Function AllControls(ByVal parent As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        Dim list = parent.Controls.Cast(Of System.Windows.Forms.Control)()
        Return list.Concat(list.SelectMany(AddressOf AllControls))
    End Function

    Private Shared Function AllItems(ByVal items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Dim list = items.Cast(Of ToolStripItem)()
        Return list.Concat(list.OfType(Of ToolStripDropDownItem)().SelectMany(Function(d) AllItems(d.DropDownItems)))
    End Function
End Class

''' <summary>
''' Starts the program as its users start it (Startup.Main, with the program's configuration file,
''' in a domain of its own on an STA thread) with a script attached, waits until it ends, and
''' hands the script to <paramref name="check" /> before the domain is unloaded.
''' </summary>
Public Module ProgramDriver

    Public ReadOnly Property ProgramFolder As String
        Get
            Return Path.GetDirectoryName(New Uri(GetType(ProgramDriver).Assembly.CodeBase).LocalPath)
        End Get
    End Property

    ' A stopped program whose thread may not have ended yet.
    Private _stopped As Thread

    Public Sub Run(Of T As ProgramScript)(ByVal check As Action(Of T))
        ReleaseStoppedProgram()
        Dim setup As New AppDomainSetup With {.ApplicationBase = ProgramFolder, .ConfigurationFile = Path.Combine(ProgramFolder, "MidarelSt.exe.config")}
        Dim domain As AppDomain = AppDomain.CreateDomain("MidarelSt", Nothing, setup)
        Dim script As T = Nothing
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Try
                    script = CType(domain.CreateInstanceAndUnwrap(GetType(T).Assembly.FullName, GetType(T).FullName), T)
                    script.Attach()
                    domain.ExecuteAssembly(Path.Combine(ProgramFolder, "MidarelSt.exe"))
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Dim ended As Boolean = thread.Join(TimeSpan.FromSeconds(90))
        If Not ended Then
            ' A program that doesn't end is stopped; its thread ends when the abort reaches it.
            thread.Abort()
            _stopped = thread
        End If
        Try
            Assert.True(ended, "the program did not end: " & script?.Failure)
            Assert.Null(failure)
            Assert.True(script.Failure Is Nothing, script.Failure)
            check(script)
        Finally
            If ended Then AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>
    ''' Once the thread of a stopped program has ended, takes over and releases the single-instance mutex it
    ''' left abandoned (Startup.Main names it after the running executable, here the test host), so that the
    ''' next program starts; fails while that thread still holds it.
    ''' </summary>
    Private Sub ReleaseStoppedProgram()
        If _stopped Is Nothing Then Return
        _stopped.Join(TimeSpan.FromSeconds(30))
        Using mutex As New Mutex(False, Path.GetFileNameWithoutExtension(Application.ExecutablePath))
            Try
                Assert.True(mutex.WaitOne(0), "a stopped program still holds the single-instance mutex")
            Catch ex As AbandonedMutexException
            End Try
            mutex.ReleaseMutex()
        End Using
        _stopped = Nothing
    End Sub

End Module
