' A wizard step lets the user pick one of two system selection modes with two radio buttons and
' stores the choice in Parameter.Settings.SystemSetting.SystemSelection. Next validates and stores
' that choice, opens the window that matches it, and closes this one. Back and Exit also close it,
' and IsReturnTop decides whether FormClosing first asks to save and to bump the version.
' FormClosed then hands the refresh, saved and changed flags back to the owner and shows it again,
' unless IsForward says the user moved on. Saved state is not kept in a field: it is the inverse
' of the save controls' Enabled state.
Imports VALRIVIA.Framework.Util

Public Class SystemSelectWindow
    Inherits WizardWindow
    ''' <summary>
    ''' Set to True only in the Next handler, just before Close, so FormClosed leaves the owner
    ''' hidden.
    ''' </summary>
    Private _isForward As Boolean = False
    Public Property IsForward() As Boolean
        Get
            Return _isForward
        End Get
        Set(ByVal value As Boolean)
            _isForward = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reads only the toolbar button, so the setter must keep the button and the menu
    ''' item in step.
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            Return Not Me.SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.SaveToolStripButton.Enabled = Not value
            Me.FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property
#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        AddEventHandler()
    End Sub
#End Region

#Region "Event Handler"
    ''' <summary>
    ''' Re-running Initialize resets the choice to the design radio button and marks the window as
    ''' saved.
    ''' </summary>
    Private Sub SystemSelectWindow_RefreshBack(ByVal sender As Object, ByVal e As EventArgs) Handles Me.RefreshBack
        Try
            Initialize()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub SystemSelectWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Prompts run only when IsReturnTop is True, which the Exit menu sets; Back sets it
            ' False and closes with no prompts.
            If Not Me.IsReturnTop Then Return
            ' isChecked becoming False means a save is needed once both prompts are done.
            Dim isChecked As Boolean = True
            Dim result As DialogResult
            If Not Me.IsSaved Then
                result = ShowProjectConfirmMessage(3, MessageBoxButtons.YesNoCancel)
                Select Case result
                    Case DialogResult.Yes
                        ' Check may throw ApplicationException, which the catch below turns into a
                        ' cancelled close.
                        Me.Check()
                        Me.SetValues()
                        SetTopWindow()
                        isChecked = False
                    Case DialogResult.No
                        SetTopWindow()
                        ' Answering No discards the edits, so the owner is told nothing changed.
                        Me.IsChanged = False
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
            Else
                SetTopWindow()
            End If
            ' The version prompt runs only if the close was not cancelled. On Yes, the stored
            ' version is replaced by StringUtils.IncrementString of itself, the same value shown
            ' in the message.
            If Not e.Cancel AndAlso Me.IsUpdatable Then
                Dim message As String = String.Format(MessageManager.GetMessage(22), StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version))
                result = ShowProjectConfirmMessage(message, MessageBoxButtons.YesNo)
                If result = Windows.Forms.DialogResult.Yes Then
                    Parameter.Settings.SystemSetting.Version = StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version)
                    SetTopWindow()
                    isChecked = False
                End If
            End If
            ' One save covers a Yes to either prompt, so the project is written at most once per
            ' close.
            If Not isChecked Then
                SaveProject(Me.CurrentHistory, Me.Parameter.Settings)
            End If
        Catch ex As ApplicationException
            ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub
    Private Sub SystemSelectWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The owner is not restored when the whole application is exiting, when moving
            ' forward, or when the owner is not a BaseWindow.
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                Return
            End If
            If Me.IsForward Then
                Return
            End If
            If Not TypeOf Me.Owner Is BaseWindow Then
                Return
            End If
            Dim window As BaseWindow = DirectCast(Me.Owner, BaseWindow)
            window.IsRefresh = Me.IsRefresh
            window.IsSaved = Me.IsSaved
            window.IsChanged = Me.IsChanged
            ' After the flags are copied, the owner reloads from this window's current history
            ' only if a settings change here set IsRefresh.
            If window.IsRefresh Then
                window.SetRefreshBack(Me.CurrentHistory.Guid)
            End If
            window.Show()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            Me.IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
        BackToolStripButton.PerformClick()
    End Sub

    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
        NextToolStripButton.PerformClick()
    End Sub

    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try
            ShowDesignConditionDialog()
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ShowSettingDialog(Me.Parameter.Settings.OptionSetting)
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub

    ''' <summary>
    ''' On success, IsSaved = True disables both save controls until something marks the window
    ''' unsaved again.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            Me.Check()
            Me.SetValues()
            SaveProject(Me.CurrentHistory, Me.Parameter.Settings)
            Me.IsSaved = True
            Me.IsChanged = True
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BackToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripButton.Click
        Try
            Me.IsReturnTop = False
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Check and SetValues run before any window is built, so a missing selection stops navigation
    ''' with the window still open.
    ''' </summary>
    Private Sub NextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripButton.Click
        Try
            Check()
            Me.SetValues()
            Me.IsReturnTop = False
            Dim window As BaseWindow = Nothing
            ' SetValues has just written either DesignMaster or ConvertSimpleRelay, so one of the
            ' last two branches is taken here.
            Select Case Parameter.Settings.SystemSetting.SystemSelection
                Case SystemSelection.DefaultSelectSystemProductType
                    window = New IndoorListWindow
                Case SystemSelection.ConvertSimpleRelay
                    window = New SimpleRelayWindow
                Case SystemSelection.DesignMaster
                    window = New DesignMasterWindow
            End Select
            window.Parameter = Me.Parameter
            window.CurrentHistory = Me.CurrentHistory
            window.IsSaved = Me.IsSaved
            window.IsChanged = Me.IsChanged
            ' The new window gets this window's owner, not this window, because this window closes
            ' right after.
            window.Show(Me.Owner)
            ' Must be set before Close so that FormClosed returns early and does not show the
            ' owner again.
            Me.IsForward = True
            Me.Close()
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "Method"
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' The design option is the default each time the window is initialized or refreshed back.
        Me.DesignRadioButton.Checked = True
        Me.IsSaved = True
    End Sub
    Private Sub AddEventHandler()
        ' Toggling either radio button routes to Control_Changed.
        AddHandler Me.DesignRadioButton.CheckedChanged, AddressOf Control_Changed
        AddHandler Me.PipingRadioButton.CheckedChanged, AddressOf Control_Changed
    End Sub
    Private Sub Check()
        ' Throws only when neither option is checked, and the message tells the user to choose a
        ' system selection method.
        If Not Me.DesignRadioButton.Checked AndAlso Not Me.PipingRadioButton.Checked Then
            Throw New ApplicationException("システム選定方式を選択してください。")
        End If
    End Sub

    Public Overrides Sub SetValues()
        ' Any state other than the design option maps to ConvertSimpleRelay; callers run Check
        ' first, so the piping option is then checked.
        If Me.DesignRadioButton.Checked Then
            Parameter.Settings.SystemSetting.SystemSelection = SystemSelection.DesignMaster
        Else
            Parameter.Settings.SystemSetting.SystemSelection = SystemSelection.ConvertSimpleRelay
        End If
        Me.IsChanged = True
    End Sub
    ''' <summary>
    ''' A successful settings change marks the window for refresh and unsaved, which enables the
    ''' save controls and makes FormClosed refresh the owner.
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        MyBase.SettingChangeSuccess()
        Me.IsRefresh = True
        Me.IsSaved = False
    End Sub
#End Region

End Class
