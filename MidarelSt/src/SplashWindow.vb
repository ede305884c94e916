Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports VALRIVIA.Framework.Util

Public Class SplashWindow
    Inherits VALRIVIA.Framework.UI.Forms.Control.AbstractForm

    ''' <summary>
    ''' Created empty in the constructor; callers fill it through RoleTransitions, and
    ''' ControlClicked searches it by click location.
    ''' </summary>
    Private _roleTransitions As Midarel.St.UI.Forms.Control.RoleTransitionCollection

    ''' <summary>
    ''' Created on the first matching click and reused for all later ones; the Disposed handler
    ''' added in the constructor releases it.
    ''' </summary>
    Private _rollDialog As PasswordDialog

    ''' <summary>
    ''' OnPaint only compares this with None, so every other style draws the same one-pixel black
    ''' frame.
    ''' </summary>
    Private _BorderStyle As System.Windows.Forms.BorderStyle = BorderStyle.FixedSingle
    ''' <summary>
    ''' Version replaces the placeholders {0} to {3} as plain text.
    ''' </summary>
    Private _VersionFormat As String = "{0}.{1}.{2}.{3}"
    Private _IsAbout As Boolean = True
    Private _CanRollChange As Boolean = False

    '-------------------------------------------------------------------------------
    ' Public Properties
    '-------------------------------------------------------------------------------
    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("コントロールの境界線スタイルを取得します。")> _
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return Me._BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            Me._BorderStyle = value
        End Set
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("アセンブリのタイトル情報を取得します。")> _
    Protected ReadOnly Property Title() As String
        Get
            Return AppUtils.GetAssemblyTitleAttribute.Title
        End Get
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("アセンブリの著作権情報を取得します。")> _
    Protected ReadOnly Property Copyright() As String
        Get
            Return AppUtils.GetAssemblyCopyrightAttribute.Copyright
        End Get
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("アセンブリのメジャー番号、マイナ番号、ビルド番号、リビジョン番号を取得します。")> _
    Protected ReadOnly Property Version() As String
        Get
            Dim asmVer As System.Version = AppUtils.GetEntryAssembly().GetName().Version
            Dim result As String = ""
            ' A null or empty format falls back to the default text of System.Version.
            If String.IsNullOrEmpty(_VersionFormat) Then
                result = asmVer.ToString()
            Else

                result = _VersionFormat
                For i As Integer = 0 To 3
                    Dim part As Integer
                    Select Case i
                        Case 0
                            part = asmVer.Major
                        Case 1
                            part = asmVer.Minor
                        Case 2
                            part = asmVer.Build
                        Case 3
                            part = asmVer.Revision
                    End Select
                    result = result.Replace("{" & i & "}", Math.Max(0, part).ToString())
                Next
            End If
            Return result
        End Get
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("バージョン表示時に使用される書式文字列を取得または設定します。")> _
    <System.ComponentModel.DefaultValue("{0}.{1}.{2}.{3}")> _
    Public Property VersionFormat() As String
        Get
            Return _VersionFormat
        End Get
        Set(ByVal Value As String)
            _VersionFormat = Value
        End Set
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("バージョン表示を行うかどうかを示す値を取得または設定します。")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property IsAbout() As Boolean
        Get
            Return _IsAbout
        End Get
        Set(ByVal Value As Boolean)
            _IsAbout = Value
        End Set
    End Property

    <System.ComponentModel.Category("フレームワーク拡張")> _
    <System.ComponentModel.Description("ロール変更を行うかどうかを示す値を取得または設定します。")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property CanRollChange() As Boolean
        Get
            Return _CanRollChange
        End Get
        Set(ByVal Value As Boolean)
            _CanRollChange = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property RoleTransitions() As Midarel.St.UI.Forms.Control.RoleTransitionCollection
        Get
            Return _roleTransitions
        End Get
    End Property

    '-------------------------------------------------------------------------------
    ' Constructor
    '-------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = Windows.Forms.FormBorderStyle.None

        _roleTransitions = New Midarel.St.UI.Forms.Control.RoleTransitionCollection()
        ' Runs after InitializeComponent, so only the direct child controls that exist at this
        ' point get the click handler; nested or later-added controls do not close the window.
        AddClickHandler()
        AddHandler Me.Disposed, Sub(s As Object, ev As EventArgs)
                                    If Me._rollDialog IsNot Nothing Then
                                        Me._rollDialog.Dispose()
                                    End If
                                End Sub
    End Sub

    Protected Sub AddClickHandler()
        AddHandler Me.Click, AddressOf ControlClicked

        For Each c As Control In Me.Controls
            AddHandler c.Click, AddressOf ControlClicked
        Next
    End Sub

    Private Sub ControlClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ' If any condition fails, the window closes without a prompt. A Click raised without
        ' MouseEventArgs, such as one from the keyboard, also lands here.
        If Not IsAbout OrElse Not CanRollChange OrElse Not TypeOf (e) Is System.Windows.Forms.MouseEventArgs Then
            Me.Close()
            Return
        End If

        ' The location is relative to the clicked child, so it goes through screen coordinates to
        ' become form-client coordinates, which MatchLocation expects.
        Dim clickPoint As Point = CType(e, MouseEventArgs).Location
        If sender IsNot Me Then
            Dim c As Control = CType(sender, Control)
            Dim screenPoint As Point = c.PointToScreen(clickPoint)
            clickPoint = Me.PointToClient(screenPoint)
        End If

        Dim roleTransition As Midarel.St.UI.Forms.Control.RoleTransition = _roleTransitions.MatchLocation(clickPoint)

        ' Nothing means the click missed every transition, and the window just closes.
        If roleTransition IsNot Nothing Then
            If Me._rollDialog Is Nothing Then
                Me._rollDialog = New PasswordDialog()
            End If
            ' The password is reassigned on each click because the single dialog is shared by all
            ' transitions.
            Me._rollDialog.ValidPassword = roleTransition.ValidPassword


            Dim result As Windows.Forms.DialogResult = Me._rollDialog.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.OK Then
                roleTransition.SetRole()
            End If
            ' The window's result matches the password dialog, so the caller of ShowDialog sees OK
            ' only when a role has been set.
            DialogResult = result
        End If

        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    ' Public Method
    '-------------------------------------------------------------------------------
    Public Sub ShowSplash(ByVal method As Action)
        ' The work runs on a thread-pool thread, and the callback runs there too once it ends, so
        ' Close is marshalled back to the UI thread with Invoke. ShowDialog blocks the caller
        ' until then.
        ' The work starts once the window is shown, and an exception from it is thrown to the caller.
        Dim workError As Exception = Nothing
        ' Declared first as Nothing so that the lambda can refer to itself and unsubscribe, which
        ' makes the work start only on the first Shown event.
        Dim startWork As EventHandler = Nothing
        startWork = Sub(sender As Object, e As EventArgs)
                        RemoveHandler Me.Shown, startWork
                        method.BeginInvoke(Sub(ar As IAsyncResult)
                                               Try
                                                   ' EndInvoke rethrows any exception from method. It
                                                   ' is stored in workError and read on the calling
                                                   ' thread after ShowDialog returns.
                                                   method.EndInvoke(ar)
                                               Catch ex As Exception
                                                   workError = ex
                                               End Try
                                               MyBase.Invoke(New Action(Sub()
                                                                            MyBase.Close()
                                                                        End Sub))
                                           End Sub, Nothing)
                    End Sub
        AddHandler Me.Shown, startWork
        MyBase.ShowDialog()
        If workError IsNot Nothing Then
            ' The original exception is kept as InnerException.
            Throw New System.Reflection.TargetInvocationException(workError)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' Protected Method
    '-------------------------------------------------------------------------------
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        ' Builds the path with a backslash separator under the application path; a missing file
        ' leaves the background unchanged.
        Dim path As String = String.Format("{0}\image\splash.png", AppUtils.GetAppPath())

        If File.Exists(path) Then
            ' Image.FromFile keeps the file open while the image is alive, so the image is
            ' disposed together with the form.
            Dim splashImage As Image = Image.FromFile(path)
            Me.BackgroundImage = splashImage
            AddHandler Me.Disposed, Sub(s As Object, ev As EventArgs) splashImage.Dispose()
        End If

        ' Each period is followed by a CR LF line break, so "A. B." becomes "A.", " B." and a
        ' trailing empty line.
        CopyrightLabel.Text = Copyright.Replace(".", "." & Chr(13) & Chr(10))
        ' VersionLabel shows the text from Version prefixed with "Version ".
        VersionLabel.Text = String.Format("Version {0}", Version)

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        If Me.BorderStyle <> Windows.Forms.BorderStyle.None Then
            ' The rectangle uses Width - 1 and Height - 1 so that the right and bottom edges of
            ' the frame fall inside the window.
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, 0, Width - 1, Height - 1))
        End If
    End Sub

End Class
