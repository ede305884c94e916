' Serves as a base form that tracks load, change and termination state, saves projects into the
' user's app-data folder, rewires the owner chain to bring a window back to the top, and shows
' dialogs and messages with shared exception handling. OnLoad wraps Initialize in the Initializing
' flag so Control_Changed ignores changes made while the form is being filled, then fits the tool
' strip panels once layout has run. Most operations read Parameter, whose Settings and Project
' hold the current data, and CurrentHistory, the project record being edited. Messages are queued
' through BeginInvoke, so they appear only after the current handler returns.
Imports VALRIVIA.Framework.UI.Forms.Control
Imports System.ComponentModel
Imports VALRIVIA.Framework.Serialization
Imports System.IO
Imports GrapeCity.Win.ElTabelle
Imports System.Linq.Expressions
Imports VALRIVIA.Framework.Collections
Imports Midarel.Components
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Calculater
Imports Midarel.St.Controller
Imports Midarel.St.Manager
Imports Midarel.St.Entity
Imports Midarel.St.Util
Imports Midarel.St.Converter
Imports Midarel.St.Graphics
Imports Midarel.Common.Util
Imports VALRIVIA.Framework.Globalization.Localizer
Imports Midarel.Entity
Imports Midarel.St.Sheets

Public Class BaseWindow
    Inherits BasicForm
    Implements INotifyPropertyChanged

#Region "MainToolStrip"
    <DefaultValue(GetType(ToolStrip), Nothing)> _
    Public Property MainToolStrip() As ToolStrip
#End Region

#Region "MainStatusStrip"
    <DefaultValue(GetType(StatusStrip), Nothing)> _
    Public Property MainStatusStrip() As StatusStrip
#End Region


    Friend Delegate Sub RefreshDataEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Friend Delegate Sub RefreshBackEventHandler(ByVal sender As Object, ByVal e As RefreshBackEventArgs)
    Friend Delegate Sub UnitChangedEventHandler(ByVal sender As Object, ByVal e As UnitChangedEventArgs)

    ''' <summary>
    ''' Raised by SetRefresh; being Friend, these events can only be handled by code in the same
    ''' assembly.
    ''' </summary>
    Friend Event RefreshData As RefreshDataEventHandler
    Friend Event RefreshBack As RefreshBackEventHandler
    Friend Event UnitChanged As UnitChangedEventHandler
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "プロパティ情報"
    ''' <summary>
    ''' 初期化中フラグ
    ''' </summary>
    Private _initializing As Boolean
    ''' <summary>
    ''' Set True by OnLoad for the span of the base load and Initialize; Control_Changed reads it so
    ''' that values written into controls during setup do not mark the window unsaved.
    ''' </summary>
    <Browsable(False)> _
    Public Property Initializing() As Boolean
        Get
            Return _initializing
        End Get
        Set(ByVal value As Boolean)
            _initializing = value
        End Set
    End Property

    ''' <summary>
    ''' 再表示フラグ
    ''' </summary>
    Private _isDiscard As Boolean = False

    ''' <summary>
    ''' 終了処理中フラグ
    ''' </summary>
    Private Shared _isTerminating As Boolean = False
    ''' <summary>
    ''' Backed by a Shared field, so setting it on any window changes the value every BaseWindow
    ''' instance reads.
    ''' </summary>
    <Browsable(False)> _
    Public Property IsTerminating() As Boolean
        Get
            Return _isTerminating
        End Get
        Set(ByVal value As Boolean)
            _isTerminating = value
        End Set
    End Property

    ''' <summary>
    ''' 変更フラグ
    ''' </summary>
    Private Shared _isChanged As Boolean = False
    ''' <summary>
    ''' Shared like IsTerminating: one flag for the whole process, not per window. IsUpdatable
    ''' combines it with the history dates.
    ''' </summary>
    <Browsable(False)> _
    Public Property IsChanged() As Boolean
        Get
            Return _isChanged
        End Get
        Set(ByVal value As Boolean)
            _isChanged = value
        End Set
    End Property

    ''' <summary>
    ''' 先頭に戻るか
    ''' </summary>
    Private _isReturnTop As Boolean = True
    ''' <summary>
    ''' Starts True and is set True again by SetTopWindow on every window it passes in the owner
    ''' chain, including the root.
    ''' </summary>
    <Browsable(False)> _
    Public Property IsReturnTop() As Boolean
        Get
            Return _isReturnTop
        End Get
        Set(ByVal value As Boolean)
            _isReturnTop = value
        End Set
    End Property

    ''' <summary>
    ''' 再表示フラグ
    ''' </summary>
    Private _isRefresh As Boolean
    ''' <summary>
    ''' Set True by SetTopWindow on the window that gets re-attached directly to the root window.
    ''' </summary>
    <Browsable(False)> _
    Public Property IsRefresh() As Boolean
        Get
            Return _isRefresh
        End Get
        Set(ByVal value As Boolean)
            _isRefresh = value
        End Set
    End Property

    ''' <summary>
    ''' The base always reports False and ignores writes; a derived window must override both
    ''' accessors for Control_Changed's assignment to have any effect.
    ''' </summary>
    <Browsable(False)> _
    Public Overridable Property IsSaved() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public ReadOnly Property IsUpdatable() As Boolean
        Get
            If CurrentHistory Is Nothing Then
                Return False
            End If
            ' True only when there are unsaved changes and the record has been saved at least
            ' twice. A first save by SaveProject sets EditDate equal to CreateDate, so that record
            ' stays not updatable; a later save stamps a newer EditDate and makes the dates
            ' differ. Both operands are evaluated because And does not short-circuit, which is
            ' harmless here since the null case already returned.
            Return IsChanged And CurrentHistory.CreateDate <> CurrentHistory.EditDate
        End Get
    End Property

    Private _parameter As Parameter
    ''' <summary>
    ''' Shared state passed on to every dialog this class opens; most members dereference it and its
    ''' Settings or Project without a null check.
    ''' </summary>
    <Browsable(False)> _
    Public Property Parameter() As Parameter
        Get
            Return _parameter
        End Get
        Set(ByVal value As Parameter)
            _parameter = value
        End Set
    End Property


    Private _currentHistory As HistoryEntity
    <Browsable(False)> _
    Public Property CurrentHistory() As HistoryEntity
        Get
            Return _currentHistory
        End Get
        Set(ByVal value As HistoryEntity)
            _currentHistory = value
        End Set
    End Property

    Private _designManager As DesignManager

#End Region

#Region "初期化"
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Initializing must be set before MyBase.OnLoad, because Load handlers in derived windows run
    ''' inside that call and may change controls.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        Initializing = True
        MyBase.OnLoad(e)
        Initialize()
        Initializing = False
        ' Runs after Initialize and after Initializing is cleared, so strip sizes are measured
        ' once the window and its strips are built.
        FitToolStripPanels(Me)
    End Sub

    ''' <summary>
    ''' Mono's ToolStripPanel sizes itself to its first row only, which hides a tool bar placed in
    ''' the row below the menu. A horizontal panel is kept as high as the strips it holds. Its rows
    ''' keep the width measured for a strip when they were made, which may be before the window
    ''' filled the strip; such a strip gets its preferred width again.
    ''' </summary>
    Private Sub FitToolStripPanels(ByVal parent As Control)
        For Each c As Control In parent.Controls
            Dim panel As ToolStripPanel = TryCast(c, ToolStripPanel)
            ' Panels holding a single control are skipped. For the rest, Count > 1 also guarantees
            ' the Max call below never sees an empty sequence.
            If panel IsNot Nothing AndAlso panel.Orientation = Orientation.Horizontal AndAlso panel.Controls.Count > 1 Then
                ' Stretched strips are left alone because they take the row's width rather than
                ' their own preferred width.
                For Each strip As ToolStrip In panel.Controls.OfType(Of ToolStrip)().Where(Function(s) Not s.Stretch)
                    strip.Width = strip.PreferredSize.Width
                Next
                ' The minimum height becomes the lowest strip bottom: strips ending at 25 and 50
                ' pixels give a panel at least 50 pixels high, so both rows stay visible.
                panel.MinimumSize = New Size(0, panel.Controls.Cast(Of Control)().Max(Function(strip) strip.Bottom))
            End If
            ' Recurses into every child, panels included, so panels nested at any depth are
            ' handled.
            FitToolStripPanels(c)
        Next
    End Sub

    ''' <summary>
    ''' Intended as a shared Changed handler for input controls; it only clears IsSaved, which has
    ''' an effect only where a derived class overrides IsSaved.
    ''' </summary>
    Protected Sub Control_Changed(sender As Object, e As EventArgs)
        If Not Initializing Then
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' Derived windows that override this should call the base, or the title suffix and the RunMode
    ''' status item are never updated.
    ''' </summary>
    Protected Overridable Sub Initialize()
        UpdateTitle()
        UpdateStatusStrip()
    End Sub
#End Region

#Region "プロジェクトの保存"
    Public Sub SaveProject(ByVal project As HistoryEntity, ByVal settings As Settings)
        ' A null project is ignored silently. Nothing is written and the history is not touched.
        If project Is Nothing Then Return
        Dim filePath As String = project.FilePath

        ' A project with no path counts as new: it gets a file named after its Guid with the .sfc
        ' extension in the local user app-data folder, and CreateDate and EditDate receive the
        ' same instant. That equality keeps IsUpdatable False until the next save.
        If String.IsNullOrEmpty(filePath) Then
            filePath = String.Format("{0}\{1}.sfc", AppUtils.GetLocalUsersAppDataPath(), project.Guid)
            project.FilePath = filePath
            project.CreateDate = DateTime.Now
            project.EditDate = project.CreateDate
        Else
            ' An existing project keeps its path and CreateDate; only EditDate moves forward.
            project.EditDate = DateTime.Now
        End If

        Dim projectManager As New SettingManager
        ' The settings are written to the path chosen above, and that path is also stored back on
        ' the project.
        projectManager.Write(filePath, settings, True)

        ' The project is added only once, judged by the collection's Contains, so re-saving the
        ' same record does not duplicate it. This line requires Parameter and its Project to be
        ' set.
        If Not Parameter.Project.HistoryCollection.Contains(project) Then
            Parameter.Project.HistoryCollection.Add(project)
        End If
    End Sub
#End Region

#Region "再表示"
    ''' <summary>
    ''' 自身を最先端のウィンドウに再表示する
    ''' </summary>
    Public Sub SetTopWindow()

        ' Walks up from this window's owner. Every window met that still has an owner of its own
        ' is detached and queued for closing, and the walk stops at the root, the first window
        ' with no owner. Each window in the chain except the root must be a BaseWindow, or the
        ' cast throws InvalidCastException.
        Dim topWindow As Form = Owner
        Dim closeWindowCollection As New List(Of Form)

        ' Example: with Me owned by A, A by B and B by Root, the loop queues A and then B and
        ' stops at Root. Me is then re-owned by Root, and A and B are closed.
        While Not topWindow.Owner Is Nothing
            Dim window As BaseWindow = CType(topWindow, BaseWindow)
            window.IsReturnTop = True
            Dim nextWindow As Form = window.Owner
            ' Detaching each window from its owner before anything closes means closing one queued
            ' window cannot close another through ownership.
            window.Owner = Nothing
            closeWindowCollection.Add(window)
            topWindow = nextWindow
        End While

        If topWindow IsNot Me Then
            '対象を前面に表示
            Owner = topWindow
            IsRefresh = True
            CType(topWindow, BaseWindow).IsReturnTop = True

            For Each window As Form In closeWindowCollection
                window.Close()
                window.Dispose()
            Next
        End If
    End Sub
#End Region

#Region "Showメソッド"
#Region "例外"
    ''' <summary>
    ''' 入力不足エラーを表示します。
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Protected Sub ShowInputException(ByVal ex As InadequateInputException)
        '表示
        With CType(ex.Sheets, Sheet)
            ' Position takes the column first and then the row. The exception's Sheets object must
            ' be both a Sheet and a Control, because it is cast to each.
            .ActivePosition = New Position(ex.Column, ex.Row)
        End With
        CType(ex.Sheets, Control).Focus()
        ' The text is chosen in this order: the exception's own message if it has one, then a
        ' pipe-specific text that formats the message ID with the exception's Header, and
        ' otherwise the plain message looked up by its ID.
        If String.IsNullOrEmpty(ex.Message) Then
            If ex.IsPipeInputError Then
                BeginShowMessage(CreatePipeInputError(ex), Text, _
                                 MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageManager.BeginShow(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            BeginShowMessage(ex.Message, Text, _
                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' パイプの入力不足エラーメッセージを作成します。
    ''' </summary>
    ''' <param name="ex"></param>
    Private Function CreatePipeInputError(ByVal ex As InadequateInputException) As String
        ' Header fills the placeholder of the message template found by MessageID.
        Return MessageManager.GetMessage(ex.MessageID, ex.Header)
    End Function

    ''' <summary>
    ''' アプリケーション例外を表示します。
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Protected Sub ShowApplicationException(ByVal ex As Exception)
        BeginShowMessage(ex.Message, Text, _
                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Protected Sub ShowException(ByVal ex As Exception)
        ' Unlike the other Show methods, this one traces the exception before showing it and uses
        ' the Error icon rather than Exclamation.
        Midarel.Common.Trace.Write(ex)
        BeginShowMessage(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Protected Sub ShowExceedHorsepowerException(ByVal ex As ExceedPowerException)
        ' The message template gets the allowed power limit and the exceeding value as its
        ' arguments, in that order.
        Dim msg As String = String.Format(MessageManager.GetMessage(ex.MessageID, ex.LimitPower, ex.ExceedPower))
        BeginShowMessage(msg, Text, _
                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub


    Protected Sub ShowIntegrityViolationException(ByVal ex As IntegrityViolationException)
        ' Args are expanded as the format arguments of the message template.
        Dim msg As String = MessageManager.GetMessage(ex.MessageID, ex.Args.ToArray())
        BeginShowMessage(msg, Text, _
                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

#End Region

    Protected Sub BeginShowMessage(ByVal text As String)
        ' Each BeginShowMessage overload mirrors a MessageBox.Show overload with this window as
        ' owner. BeginInvoke queues the call on the UI thread and returns at once, so the caller
        ' goes on before the box appears. It requires the window handle to exist.
        BeginInvoke(Sub(window As IWin32Window, t As String) MessageBox.Show(window, t), Me, text)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String) MessageBox.Show(window, t, c), Me, text, caption)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons) MessageBox.Show(window, t, c, b), Me, text, caption, buttons)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon) MessageBox.Show(window, t, c, b, ic), Me, text, caption, buttons, icon)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton) MessageBox.Show(window, t, c, b, ic, d), Me, text, caption, buttons, icon, defaultButton)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton, o As MessageBoxOptions) MessageBox.Show(window, t, c, b, ic, d, o), Me, text, caption, buttons, icon, defaultButton, options)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions, ByVal helpFilePath As String)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton, o As MessageBoxOptions, h As String) MessageBox.Show(window, t, c, b, ic, d, o, h), Me, text, caption, buttons, icon, defaultButton, options, helpFilePath)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions, ByVal helpFilePath As String, ByVal keyword As String)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton, o As MessageBoxOptions, h As String, k As String) MessageBox.Show(window, t, c, b, ic, d, o, h, k), Me, text, caption, buttons, icon, defaultButton, options, helpFilePath, keyword)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions, ByVal helpFilePath As String, ByVal navigator As HelpNavigator)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton, o As MessageBoxOptions, h As String, n As HelpNavigator) MessageBox.Show(window, t, c, b, ic, d, o, h, n), Me, text, caption, buttons, icon, defaultButton, options, helpFilePath, navigator)
    End Sub

    Protected Sub BeginShowMessage(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions, ByVal helpFilePath As String, ByVal navigator As HelpNavigator, ByVal param As Object)
        BeginInvoke(Sub(window As IWin32Window, t As String, c As String, b As MessageBoxButtons, ic As MessageBoxIcon, d As MessageBoxDefaultButton, o As MessageBoxOptions, h As String, n As HelpNavigator, p As Object) MessageBox.Show(window, t, c, b, ic, d, o, h, n, p), Me, text, caption, buttons, icon, defaultButton, options, helpFilePath, navigator, param)
    End Sub
#End Region

#Region "ダイアログ"

#Region "条件設定ダイアログ"
    ''' <summary>
    ''' Every exception is caught and shown here, and DialogResult.None is returned instead, so
    ''' callers must treat None as a failure.
    ''' </summary>
    Protected Function ShowDesignConditionDialog() As DialogResult
        Try
            Using dialog As New DesignConditionDialog()
                dialog.Parameter = Parameter
                dialog.CurrentHistory = CurrentHistory
                ' SettingChangeSuccess is wired only when Settings exist, because it dereferences
                ' Parameter.Settings throughout. The dialog is shown without an explicit owner,
                ' unlike the first ShowSettingDialog overload.
                If Not Parameter.Settings Is Nothing Then
                    dialog.SettingChangeSuccessAction = AddressOf SettingChangeSuccess
                End If

                Return dialog.ShowDialog()
            End Using
        Catch ex As ExceedPowerException
            ShowExceedHorsepowerException(ex)
            Return DialogResult.None
        Catch ex As Exception
            ShowException(ex)
            Return DialogResult.None
        End Try
    End Function
#End Region

#Region "入力・計画条件設定ダイアログ"
    ''' <summary>
    ''' This overload passes the project's own option entity, sets this window as owner, and wires
    ''' no SettingChangeSuccess. It catches nothing, so exceptions reach the caller.
    ''' </summary>
    Protected Function ShowSettingDialog() As DialogResult
        Using dialog As New SettingDialog()
            dialog.Parameter = Parameter
            dialog.CurrentHistory = CurrentHistory
            dialog.OptionSetting = Parameter.Project.OptionEntity
            Return dialog.ShowDialog(Me)
        End Using
    End Function

    Protected Function ShowSettingDialog(ByVal optionEntity As OptionEntity) As DialogResult
        ' Opens the dialog at page 0.
        Return ShowSettingDialog(optionEntity, 0)
    End Function

    Protected Function ShowSettingDialog(ByVal optionEntity As OptionEntity, ByVal currentPage As Integer) As DialogResult
        Try
            Using dialog As New SettingDialog()
                dialog.Parameter = Parameter
                dialog.CurrentHistory = CurrentHistory
                dialog.OptionSetting = optionEntity
                dialog.CurrentPage = currentPage
                dialog.SettingChangeSuccessAction = AddressOf SettingChangeSuccess

                Return dialog.ShowDialog()
            End Using
        Catch ex As ExceedPowerException
            ShowExceedHorsepowerException(ex)
            Return DialogResult.None
        Catch ex As Exception
            ShowException(ex)
            Return DialogResult.None
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Resets the length data first and then recomputes the auto-selected capacity of each indoor
    ''' unit from the zone list and each outdoor unit. It needs Parameter.Settings and
    ''' Parameter.Equipment to be set.
    ''' </summary>
    Protected Overridable Sub SettingChangeSuccess()
        '全体養生管のリセット
        Dim lengCtrl As New LengthController(Parameter.Settings)
        lengCtrl.Reset()

        '自動決定の容量を更新する
        For Each indoor As IndoorSetting In Parameter.Settings.ZoneSetting.GetIndoorList(True)
            Dim info As New IndoorDetails(indoor, Parameter.Settings, Parameter.Equipment)
            info.UpdateSelectedCapacity()
        Next

        '自動決定の容量を更新する
        For Each outdoor As OutdoorSetting In Parameter.Settings.OutdoorSettings
            Dim info As New OutdoorDetails(outdoor, Parameter.Settings, Parameter.Equipment)
            info.UpdateSelectedCapacity()
        Next
    End Sub

    ''' <summary>
    ''' An empty hook for derived windows; nothing in this class calls it.
    ''' </summary>
    Protected Overridable Sub SettingChangeFailure()

    End Sub

#Region "ヘルプ"
    Protected Overridable Sub ShowHelp()

        Try
            ' The help file path is the application folder combined with the value of the
            ' "Contents" app setting. Any failure, such as a missing setting, is caught and shown
            ' rather than thrown.
            Dim helpFilePath As String = IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), VALRIVIA.Framework.Util.AppUtils.GetAppSetting("Contents"))

            Help.ShowHelp(Me, helpFilePath)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "バージョン"
    Protected Function ShowVersionDialog() As DialogResult
        Return ShowVersionDialog(False, False)
    End Function

    Protected Function ShowVersionDialog(ByVal secretMode As Boolean, Optional ByVal professionalMode As Boolean = False) As DialogResult
        Try
            Using dialog As New SplashWindow
                ' Equivalent to secretMode OrElse professionalMode. For example, (False, True)
                ' enables changing and registers only the second region below.
                dialog.CanRollChange = If(secretMode, True, professionalMode)
                If secretMode Then
                    Dim rectangle As New Rectangle(32, 16, 16, 16)
                    ' Registers a screen region with the code below. The callback writes to the
                    ' shared Parameter, so the mode it turns on outlives the dialog.
                    dialog.RoleTransitions.Add(rectangle, "SECRET_MODE_CODE", _
                        Sub()
                            Parameter.IsSecretMode = True
                        End Sub)
                End If
                If professionalMode Then
                    Dim rectangle As New Rectangle(307, 320, 40, 22)
                    dialog.RoleTransitions.Add(rectangle, "PROFESSIONAL_MODE_CODE", _
                        Sub()
                            Parameter.IsProfessionalMode = True
                        End Sub)
                End If
                Return dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
            Return DialogResult.None
        End Try
    End Function
#End Region

#End Region

#Region "メッセージボックス"
    Public Function ShowProjectConfirmMessage(ByVal messageNo As Integer, ByVal buttons As MessageBoxButtons) As DialogResult
        ' Resolves the message text by its number, then defers to the string overload.
        Return ShowProjectConfirmMessage(MessageManager.GetMessage(messageNo), buttons)
    End Function

    Public Function ShowProjectConfirmMessage(ByVal message As String, ByVal buttons As MessageBoxButtons) As DialogResult
        ' Whether the prompt is shown depends on the project's IgnoreProjectConfirmMessage flag,
        ' and on IgnoreUnitConfirmMessage for the unit variant below.
        Return ShowConfirmMessage(message, buttons, Parameter.Project.IgnoreProjectConfirmMessage)
    End Function

    Protected Function ShowUnitConfirmMessage(ByVal messageNo As Integer, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowUnitConfirmMessage(MessageManager.GetMessage(messageNo), buttons)
    End Function

    Protected Function ShowUnitConfirmMessage(ByVal message As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowConfirmMessage(message, buttons, Parameter.Project.IgnoreUnitConfirmMessage)
    End Function

    Private Function ShowConfirmMessage(ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal ignore As Boolean) As DialogResult
        ' When ignoring, the affirmative answer is returned without showing anything: OK for
        ' OKCancel, and Yes for YesNo or YesNoCancel. Any other button set, such as OK alone or
        ' RetryCancel, throws ArgumentException, so callers must pass one of the three supported
        ' sets.
        If ignore Then
            Select Case buttons
                Case MessageBoxButtons.OKCancel
                    Return DialogResult.OK
                Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
                    Return DialogResult.Yes
                Case Else
                    Throw New ArgumentException("buttons")
            End Select
        Else
            ' Shown synchronously, unlike BeginShowMessage, because the caller needs the answer.
            ' The window title is used as the caption.
            Return MessageBox.Show(message, Text, buttons, MessageBoxIcon.Question)
        End If
    End Function
#End Region

#Region "再描画"
    Public Sub SetRefresh()
        RaiseEvent RefreshData(Me, New EventArgs)
    End Sub

    Public Sub SetRefreshBack(ByVal guid As String)
        ' Passes the guid to handlers inside the event arguments.
        RaiseEvent RefreshBack(Me, New RefreshBackEventArgs(guid))
    End Sub
#End Region

#Region "列幅の記録と復元"
    ''' <summary>
    ''' Depth-first: a control is listed before its descendants, and controls nested inside a
    ''' storable control are still searched. Only the control tree under the given collection is
    ''' covered.
    ''' </summary>
    Private Function GetColumnWidthStorables(ByVal collection As Control.ControlCollection) As IEnumerable(Of IColumnWidthStorable)
        Dim list As New List(Of IColumnWidthStorable)
        For Each c As Control In collection
            If TypeOf c Is IColumnWidthStorable Then
                list.Add(CType(c, IColumnWidthStorable))
            End If
            list.AddRange(GetColumnWidthStorables(c.Controls))
        Next
        Return list
    End Function

    ''' <summary>
    ''' Each storable loads its own widths; the order is the depth-first order of the search above.
    ''' </summary>
    Protected Sub LoadColumnWidth()
        For Each storable As IColumnWidthStorable In GetColumnWidthStorables(Me.Controls)
            storable.LoadColumnWidth()
        Next
    End Sub

    Protected Sub SaveColumnWidth()
        For Each storable As IColumnWidthStorable In GetColumnWidthStorables(Me.Controls)
            storable.SaveColumnWidth()
        Next
    End Sub
#End Region

#Region "タイトル"
    Protected Sub UpdateTitle()
        ' The title is changed only for owned windows with a non-empty title.
        If Owner IsNot Nothing Then
            If Not String.IsNullOrEmpty(Text) Then
                Dim newTitle As String = Text
                ' Anything from the first " - " onward is dropped, so repeated calls replace the
                ' suffix instead of stacking it. Example: "Edit - Old" with PropertyName "B1"
                ' becomes "Edit - B1".
                Dim index As Integer = newTitle.IndexOf(" - ")
                If index >= 0 Then
                    newTitle = newTitle.Substring(0, index)
                End If

                ' With no property name, the title is left as it was, including any older suffix.
                If Me.Parameter IsNot Nothing AndAlso Me.Parameter.Settings IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.Parameter.Settings.SystemSetting.PropertyName) Then
                    Me.Text = String.Format("{0} - {1}", newTitle, Me.Parameter.Settings.SystemSetting.PropertyName)
                End If
            End If
        End If
    End Sub
#End Region

#Region "内部処理"
    Private Sub UpdateStatusStrip()
        If Parameter Is Nothing OrElse Parameter.Settings Is Nothing OrElse _
            StatusStripManager Is Nothing OrElse StatusStripManager.StatusStrip Is Nothing Then Return

        Dim items As IEnumerable(Of ToolStripItem) = StatusStripManager.StatusStrip.Items.OfType(Of ToolStripItem)()
        ' Equals(Object, Object) compares the item's Tag with the string by value. Items with no
        ' Tag simply do not match.
        Dim item As ToolStripItem = items.FirstOrDefault(Function(instance) Equals(instance.Tag, "RunMode"))
        If item IsNot Nothing Then
            ' The RunMode item is made available only in professional mode. Nothing happens when
            ' no item carries that tag.
            item.Available = Parameter.Settings.IsProfessionalMode()
        End If
    End Sub
#End Region

#Region "言語"
    Protected Overrides Sub LoadResource()
        ' A missing localized file is reported with the current preference language in the
        ' message.
        Dim fileName As String = LocalizeUtil.GetLocalizedPath("culture")

        If String.IsNullOrEmpty(fileName) Then
            Throw New InvalidOperationException(String.Format("文言ファイルが見つかりませんでした。Language: {0}", Preference.Language))
        End If

        Dim serializer As New XmlFileSerializer(Of CultureEntity)
        ' CultureEntity is assigned before the base LoadResource runs.
        CultureEntity = serializer.Deserialize(String.Format(fileName))
        MyBase.LoadResource()
    End Sub
#End Region

#Region "OnPropertyChanged"
    Protected Overridable Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Protected Overridable Sub OnPropertyChanged(Of TResult)(ByVal prop As Expression(Of Func(Of TResult)))
        If prop Is Nothing Then
            Throw New ArgumentNullException("prop")
        End If

        ' Only a lambda whose body is a plain member access is accepted. For example, Function()
        ' IsRefresh raises PropertyChanged with "IsRefresh", while a computed body such as
        ' Function() a + b throws ArgumentException.
        Dim body As MemberExpression = TryCast(prop.Body, MemberExpression)

        If body Is Nothing Then
            Throw New ArgumentException("ラムダ式の本体からメンバーが見つかりませんでした。")
        End If

        OnPropertyChanged(body.Member.Name)
    End Sub
#End Region

End Class
