''' <summary>
''' 印刷チェック画面クラス。
''' </summary>
''' <remarks></remarks>
Public Class OutputDialog
    Inherits BaseWindow
    Implements UI.Forms.Control.IPrinterWindow

#Region "フィールド"

    ''' <summary>
    ''' Built in Initialize from this form and both viewers. The print, preview and print-setting
    ''' buttons hand their work to it, and it can call back into this form through the
    ''' IPrinterWindow members such as ShowPrintSettingDialog.
    ''' </summary>
    Private _presenter As UI.Forms.Control.PrinterWindowPresenter
    ''' <summary>
    ''' Bound to RelaySheet. Its GetValue result is what the check viewer shows after each full
    ''' refresh.
    ''' </summary>
    Private _relayViewer As Sheets.RelayViewer
    ''' <summary>
    ''' Bound to CheckSheet. It shows either the relay viewer's value after a full refresh or the
    ''' OutdoorDetails row the user enters on RelaySheet.
    ''' </summary>
    Private _checkViewer As Sheets.CheckViewer

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 保存状態を設定します。
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Set(ByVal value As Boolean)
            ' The saved state has no field of its own. It lives in the enabled state of the save
            ' controls: when saved, the toolbar button and the menu item are disabled, so there is
            ' nothing left to save.
            Me.SaveToolStripButton.Enabled = Not value
            Me.FileSaveToolStripMenuItem.Enabled = Not value
        End Set
        Get
            ' Read back from the toolbar button only. The setter keeps the menu item in step with
            ' it.
            Return Not Me.SaveToolStripButton.Enabled
        End Get
    End Property

    ''' <summary>
    ''' シンプルモードの有効／無効を取得または設定します。
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SimpleMode() As Boolean
        Get
            Return _simpleMode
        End Get
        Set(ByVal value As Boolean)
            _simpleMode = value
        End Set
    End Property
    ''' <summary>
    ''' ChangeControlVisible reads this during Initialize, so it must be set before RefreshBack
    ''' fires. When True, the save, back and next controls are hidden, saving skips SaveProject, and
    ''' closing neither prompts nor shows the owner again.
    ''' </summary>
    Private _simpleMode As Boolean = False

#End Region

#Region "コンストラクタ"

    Public Sub New()
        InitializeComponent()
        ' Runs once per instance, so each menu item in the back drop-down gets exactly one Click
        ' handler that keeps its check marks exclusive.
        AddEventHandler()
    End Sub

#End Region

#Region "イベントハンドラ"

    Private Sub OutputDialog_RefreshBack(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.RefreshBack
        Try
            ' Each RefreshBack replaces both viewers and the presenter, so state held by the
            ' earlier instances is dropped.
            Initialize()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' フォームを閉じる処理がキャンセルされない限り発生するイベント
    ''' </summary>
    ''' <param name="sender">イベントの発生元オブジェクト</param>
    ''' <param name="e">イベントの内容</param>
    ''' <remarks></remarks>
    Private Sub OutputDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' シンプルモードの場合   or 自身に親がない場合（いつ通るの？）
            If Not Me.IsReturnTop OrElse Me.SimpleMode Then
                Me.Check()
                Me.SetValues()

                Exit Sub
            End If

            ' 親が無い場合は終了しない（というか通らないのでは？Loadでcloseを使ったときに通ったと記憶している）
            If Me.Owner Is Nothing Then
                ' With no owner there is no window to return to, so the close goes ahead without a
                ' prompt.
                Exit Sub
            End If

            Dim willClose As Boolean = False
            Dim willDataClear As Boolean = False
            ' IsSaved False means the save button is still enabled, that is, there are unsaved
            ' edits.
            If Not Me.IsSaved Then
                ' 保存を促すメッセージを表示する
                Dim result As DialogResult = Me.MessageManager.Show(3, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = System.Windows.Forms.DialogResult.Yes Then
                    ' （保存して）システム選定画面に戻る
                    Me.Check()
                    Me.SetValues()

                    willClose = True
                    willDataClear = False
                    Me.IsChanged = True
                ElseIf result = System.Windows.Forms.DialogResult.No Then
                    ' システム選定画面に戻る
                    willClose = True
                    willDataClear = True
                    Me.IsChanged = False
                ElseIf result = System.Windows.Forms.DialogResult.Cancel Then
                    ' 閉じるキャンセル
                    e.Cancel = True
                End If

            Else
                ' システム選定画面に戻る
                willClose = True
                ' Already saved: the window closes and IsChanged keeps whatever value it had.
                willDataClear = True
            End If

            ' 印刷チェック画面専用処理 ////

            ' シンプルモードでは親画面を終了しない
            If Not Me.SimpleMode Then
                ' システム選定画面に戻る場合
                If willClose Then
                    ' 前画面のデータをクリアする場合
                    Me.SetTopWindow()
                End If
            End If

            '終了しないならアップデート処理は行なわない
            If Not e.Cancel AndAlso Me.IsUpdatable AndAlso Not Me.SimpleMode Then

                ' Message 22 is formatted with the incremented version string, so the user sees
                ' the value that a Yes would store.
                Dim message As String = String.Format(Me.MessageManager.GetMessage(22), _
                                                      VALRIVIA.Framework.Util.StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version))
                Dim result As DialogResult = MessageBox.Show(message, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If result = System.Windows.Forms.DialogResult.Yes Then
                    ' On Yes, the increment is computed again from the current setting and written
                    ' back to it.
                    Parameter.Settings.SystemSetting.Version = VALRIVIA.Framework.Util.StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version)
                    ' SetTopWindow runs a second time after the
                    ' version bump.
                    Me.SetTopWindow()
                End If
            End If
        Catch ex As System.ApplicationException
            ShowApplicationException(ex)
            ' Any exception in the closing path cancels the close, so the window stays open after
            ' the error is shown.
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' フォームを閉じた際に発生するイベント
    ''' </summary>
    ''' <param name="sender">イベントの発生元オブジェクト</param>
    ''' <param name="e">イベントの内容</param>
    ''' <remarks></remarks>
    Private Sub OutputDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' シンプルモードの場合は帰らない
            If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.SimpleMode Then
                Exit Sub
            End If

            ' The TypeOf test is also false when Owner is Nothing, so a form without an owner
            ' leaves here.
            If Not TypeOf Me.Owner Is BaseWindow Then
                Exit Sub
            End If

            Dim prevWindow As BaseWindow = DirectCast(Me.Owner, BaseWindow)
            ' Both flags are copied before the owner is shown, so its save controls match the save
            ' state of this window.
            prevWindow.IsRefresh = Me.IsRefresh
            prevWindow.IsSaved = Me.IsSaved

            If Me.IsRefresh Then
                ' The owner is asked to refresh with the current history's Guid only when
                ' IsRefresh was set, as the exit button and the tool settings do.
                prevWindow.SetRefreshBack(Me.CurrentHistory.Guid)
            End If

            prevWindow.Show()

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

#End Region

#Region "メニュークリックハンドラ"

    ''' <summary>
    ''' Each menu item below only forwards to its toolbar button, so every command's logic lives in
    ''' one button handler.
    ''' </summary>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        SaveToolStripButton.PerformClick()
    End Sub

    Private Sub FilePrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilePrintToolStripMenuItem.Click
        PrintToolStripButton.PerformClick()
    End Sub

    Private Sub FilePrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilePrintPreviewToolStripMenuItem.Click
        PrintPreviewToolStripButton.PerformClick()
    End Sub

    Private Sub FilePrintSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilePrintSettingToolStripMenuItem.Click
        PrintSettingToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        ExitToolStripButton.PerformClick()
    End Sub

    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationBackToolStripMenuItem.Click
        ' PerformButtonClick fires the button part of the split button, not its drop-down.
        BackToolStripSplitButton.PerformButtonClick()
    End Sub

    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationNextToolStripMenuItem.Click
        NextToolStripButton.PerformClick()
    End Sub

    Private Sub OperationOutputToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationOutputToolStripMenuItem.Click
        OutputToolStripButton.PerformClick()
    End Sub

    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try

            ' Created before the dialog is shown. After OK, its IsChanged decides whether
            ' ConvertAll runs.
            Dim converter As New Converter.UnitConverter(Parameter.Settings, Parameter.Equipment)

            ' Any result other than OK returns at once, leaving the sheets, the saved state and
            ' the refresh flag untouched.
            If Me.ShowSettingDialog(Parameter.Settings.OptionSetting) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            If converter.IsChanged Then
                converter.ConvertAll()
            End If

            ' 長さタイプの変更があっても同じロジックが走るように単位変換処理をなんとなく追加
            Dim tLengthController As New Controller.LengthController(Parameter.Settings)
            ' Reset runs after every OK, whether or not the converter reported a change.
            tLengthController.Reset()

            ' Same order as in Initialize: the relay viewer is filled first, because the check
            ' viewer is then filled from its GetValue.
            Me._relayViewer.SetValue()
            Me._checkViewer.ChangeSheetStyle()
            Me._checkViewer.SetValue(Me._relayViewer.GetValue)

            ' IsRefresh makes FormClosed ask the owner to refresh. Setting IsSaved False
            ' re-enables the save controls.
            Me.IsRefresh = True

            Me.IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        MyBase.ShowHelp()
    End Sub

    Private Sub HelpAboutSelectionToolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutSelectionToolToolStripMenuItem.Click
        Me.ShowVersionDialog()
    End Sub

#End Region

#Region "ボタンクリックハンドラ"

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        Try
            ' These are the same steps the Yes answer runs in FormClosing.
            Me.Check()
            Me.SetValues()

            If Not Me.SimpleMode Then
                ' In simple mode nothing is written. The window only switches to the saved state.
                Me.SaveProject(Me.CurrentHistory, Me.Parameter.Settings)
            End If

            Me.IsSaved = True
            Me.IsChanged = True
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles BackToolStripSplitButton.ButtonClick
        Try
            ' With IsReturnTop cleared, FormClosing takes the short path. SetBackWindow must run
            ' before Close so that Owner already points at the chosen window when FormClosed shows
            ' it.
            Me.IsReturnTop = False
            Me.SetBackWindow()
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub NextToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextToolStripButton.Click
        Try

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' AddEventHandler attaches this handler to every menu item in the back drop-down. It keeps
    ''' exactly one of them checked, and that item is the target SetBackWindow reads.
    ''' </summary>
    Protected Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' クリックイベントのsenderは押されたToolStripMenuItem
            Dim clickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            ' OwnerItem is the split button only for items placed directly in its drop-down. Any
            ' other sender makes the cast throw, and the error is shown.
            Dim dropDownButton As ToolStripSplitButton = DirectCast(clickedItem.OwnerItem, ToolStripSplitButton)
            Dim item As ToolStripItem

            For Each item In dropDownButton.DropDownItems
                If TypeOf item Is ToolStripMenuItem Then
                    Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                    ' Compared by reference: the clicked item becomes checked and every other menu
                    ' item is unchecked.
                    menuItem.Checked = clickedItem Is menuItem
                End If
            Next

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        Try


            Me._presenter.Print()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Try
            Me._presenter.Preview()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PrintSettingToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSettingToolStripButton.Click
        Try
            Me._presenter.Setting()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OutputToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputToolStripButton.Click
        Try
            ' The dialog gets this window's Parameter and CurrentHistory and is disposed when its
            ' modal session ends.
            Using dialog As OutputSelectDialog = New OutputSelectDialog()
                dialog.Parameter = Me.Parameter
                dialog.CurrentHistory = Me.CurrentHistory
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub DrawingSettingToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawingSettingToolStripButton.Click

        Try
            Using dialog As SettingDialog = New SettingDialog()
                dialog.Parameter = Me.Parameter
                dialog.CurrentHistory = Me.CurrentHistory
                dialog.OptionSetting = Parameter.Settings.OptionSetting
                ' Opens on page 3. ShowPrintSettingDialog opens page 2 of the same dialog.
                dialog.CurrentPage = 3
                ' The sheets are redrawn only on OK. Unlike the tool settings, this changes
                ' neither IsSaved nor IsRefresh.
                If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Me._relayViewer.SetValue()
                    Me._checkViewer.ChangeSheetStyle()
                    Me._checkViewer.SetValue(Me._relayViewer.GetValue)
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub ExitToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripButton.Click
        Try
            ' Both flags are set before Close, so FormClosing takes the prompting path and
            ' FormClosed asks the owner to refresh.
            Me.IsRefresh = True
            Me.IsReturnTop = True
            Me.Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

#End Region

#Region "シートイベントハンドラ"

    Private Sub RelaySheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles RelaySheet.EnteredCell
        Try
            ' The Tag of the active row is expected to be an OutdoorDetails or Nothing. A Tag of
            ' any other type makes DirectCast throw, and the error is shown.
            Dim row As Entity.OutdoorDetails = DirectCast(Me.RelaySheet.Rows(Me.RelaySheet.ActivePosition.Row).Tag, Entity.OutdoorDetails)

            ' Rows without a tag leave the check sheet as it is.
            If row IsNot Nothing Then
                Me._checkViewer.SetValue(row)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 画面を初期状態にします。
    ''' </summary>
    Protected Overrides Sub Initialize()
        ' Base initialization runs before Parameter.Settings and Parameter.Equipment are read
        ' below.
        MyBase.Initialize()

        ' データとシートの紐づけ
        Me._relayViewer = New Sheets.RelayViewer(Me.RelaySheet, Me.Parameter.Settings, Me.Parameter.Equipment)
        Me._checkViewer = New Sheets.CheckViewer(Me.CheckSheet, Me.Parameter.Settings, Me.Parameter.Equipment)
        ' The presenter takes both viewers, so it must be created after them.
        Me._presenter = New UI.Forms.Control.PrinterWindowPresenter(Me, Me._relayViewer, Me._checkViewer, Me.Parameter.Settings, Me.Parameter.Equipment)

        Me._relayViewer.SetValue()
        Me._checkViewer.ChangeSheetStyle()
        Me._checkViewer.SetValue(Me._relayViewer.GetValue)

        ' 画面の初期表示設定
        Me.ChangeControlVisible()
        ' Called after the visibility setup, so the back drop-down has a checked target before the
        ' user can press Back.
        Me.SetMenuItemCheck()
    End Sub

    ''' <summary>
    ''' 入力チェックを行ないます。
    ''' </summary>
    Private Sub Check()
        ' チェックするデータ無し
    End Sub

    ''' <summary>
    ''' 入力内容を設定します。
    ''' </summary>
    Private Sub SetValues()
        ' 設定するデータ無し
    End Sub

    ''' <summary>
    ''' イベントハンドラを登録します。
    ''' </summary>
    Private Sub AddEventHandler()
        ' Only ToolStripMenuItem entries get the handler. Separators and other item types are
        ' skipped.
        For Each item As ToolStripItem In Me.BackToolStripSplitButton.DropDownItems
            If TypeOf item Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
                AddHandler menuItem.Click, AddressOf Me.DropDownToolStripMenuItem_Click
            End If
        Next
    End Sub

    ''' <summary>
    ''' 画面の初期表示設定を行ないます。
    ''' </summary>
    Private Sub ChangeControlVisible()
        SaveToolStripButton.Visible = Not SimpleMode
        BackToolStripSplitButton.Visible = Not SimpleMode
        NextToolStripButton.Visible = Not SimpleMode
        OperationToolStripSeparator1.Visible = Not SimpleMode

        ToolBarToolStripSeparator1.Visible = Not SimpleMode
        ToolBarToolStripSeparator2.Visible = Not SimpleMode
        FileToolStripSeparator1.Visible = Not SimpleMode

        ' Each menu item copies the visibility of its toolbar button, so the two stay in step in
        ' either mode.
        FileSaveToolStripMenuItem.Visible = SaveToolStripButton.Visible
        OperationBackToolStripMenuItem.Visible = BackToolStripSplitButton.Visible
        OperationNextToolStripMenuItem.Visible = NextToolStripButton.Visible
    End Sub

    ''' <summary>
    ''' 戻る画面を設定します
    ''' </summary>
    Private Sub SetBackWindow()
        Dim findWindow As BaseWindow = Nothing
        Dim windowType As System.Type = Nothing

        ' Select Case True takes the first checked item in the order listed. For example, if both
        ' Temperature and IndoorList are checked, TemperatureWindow wins.
        Select Case True
            Case Me.BackTemperatureToolStripMenuItem.Checked
                windowType = GetType(TemperatureWindow)
            Case Me.BackIndoorListToolStripMenuItem.Checked
                windowType = GetType(IndoorListWindow)
            Case Me.BackUnitConnectionToolStripMenuItem.Checked
                windowType = GetType(UnitConnectionWindow)
            Case Me.BackUnitConnectionDrawToolStripMenuItem.Checked
                windowType = GetType(UnitConnectionDrawWindow)
            Case Me.BackCentralControllerToolStripMenuItem.Checked
                windowType = GetType(BmsSettingDialog)
        End Select

        Dim current As Form = Me.Owner
        Dim crrOwner As Form

        Dim closeList As List(Of Form) = New List(Of Form)


        ' Walks up the owner chain from this form's owner until it finds the chosen window type or
        ' reaches the root form, which has no owner and is never tested or closed. For example,
        ' with root, then TemperatureWindow, then IndoorListWindow, then this form, and
        ' Temperature chosen: IndoorListWindow is detached and queued for closing, and the walk
        ' stops at TemperatureWindow.
        While (current.Owner IsNot Nothing)
            If current.GetType().FullName = windowType.FullName Then
                findWindow = DirectCast(current, BaseWindow)
                Exit While
            End If

            crrOwner = current.Owner
            DirectCast(current, BaseWindow).IsReturnTop = True
            ' Each skipped window is marked IsReturnTop and cut loose from its owner before it is
            ' queued, so none of them is left owned by a window in the chain.
            current.Owner = Nothing
            closeList.Add(current)
            current = crrOwner
        End While


        If findWindow Is Nothing Then
            ' No match was found, so a new window of the chosen type is created; passing True also
            ' allows a non-public constructor. It gets this form's Parameter, history and saved
            ' state, and is owned by the form where the walk stopped.
            findWindow = DirectCast(Activator.CreateInstance(windowType, True), BaseWindow)
            findWindow.Parameter = Me.Parameter
            findWindow.CurrentHistory = Me.CurrentHistory
            findWindow.IsSaved = Me.IsSaved

            findWindow.Owner = current
        End If

        ' Re-owning this form is what makes FormClosed show the chosen window.
        Me.Owner = findWindow

        ' The skipped windows are closed and disposed only after this form has been re-owned, so
        ' this form is no longer in the chain being taken apart.
        For Each closeForm As Form In closeList
            closeForm.Close()
            closeForm.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' 戻るボタン・メニューの選択状況を設定します。
    ''' </summary>
    Private Sub SetMenuItemCheck()
        Dim firstItem As Windows.Forms.ToolStripMenuItem = Nothing
        Dim isDropped As Boolean = False

        For Each item As ToolStripItem In Me.BackToolStripSplitButton.DropDownItems
            If TypeOf item Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)

                If firstItem Is Nothing Then
                    firstItem = menuItem
                End If

                ' A checked item that is disabled does not count as a selection.
                If menuItem.Checked AndAlso menuItem.Enabled Then
                    isDropped = True
                    Exit For
                End If
            End If
        Next

        If Not isDropped Then
            ' If no enabled item is checked, the first menu item is checked, even if a disabled
            ' item is already checked.
            firstItem.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Called through IPrinterWindow. It opens the settings dialog on page 2 and returns the dialog
    ''' result to the caller.
    ''' </summary>
    Private Function ShowPrintSettingDialog() As System.Windows.Forms.DialogResult Implements UI.Forms.Control.IPrinterWindow.ShowPrintSettingDialog
        Using dialog As SettingDialog = New SettingDialog()
            dialog.Parameter = Me.Parameter
            dialog.CurrentHistory = Me.CurrentHistory
            dialog.OptionSetting = Parameter.Settings.OptionSetting
            dialog.CurrentPage = 2
            Return dialog.ShowDialog(Me)
        End Using
    End Function

#End Region

End Class
