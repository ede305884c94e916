''' <summary>
''' Shows one thumbnail radio button per outdoor unit in a flow panel, keeps that selection in step
''' with the outdoor list sheet, and hosts the relay and check sheets that feed printing through a
''' presenter. Initialize loads the list editor, the print viewers and the design manager, then
''' builds the buttons and sets which commands are enabled; RefreshBack rebuilds the viewers and
''' sheets before doing the same. Copy, delete and the settings dialogs change Parameter.Settings
''' directly and clear IsSaved, which re-enables saving. Opening the draw window hides this one and
''' shares its Parameter and CurrentHistory. On close, temporary thumbnails are deleted and the
''' flags are handed back to an owning BaseWindow.
''' </summary>
Public Class SimpleRelayWindow
    Inherits WizardWindow
    Implements IPrinterWindow

#Region "メンバー変数"
    ''' <summary>印刷を処理するクラスを表します。</summary>
    Private _presenter As PrinterWindowPresenter


    ''' <summary>リレーを表示するシートを表します。</summary>
    Private _relayViewer As Sheets.RelayViewer
    ''' <summary>チェックを一覧表示するシートを表します。</summary>
    Private _checkViewer As Sheets.CheckViewer
    ''' <summary>室外機一覧シートを表します。</summary>
    Private _outdoorListEditor As Sheets.OutdoorListEditor

    ''' <summary>情報表示ウィンドウを表します。</summary>
    Private _information As InformationDisplayDialog

    ''' <summary>作図オブジェクトを表します。</summary>
    Private _designManager As Graphics.DesignManager
#End Region

#Region "プロパティ"

    ''' <summary>
    ''' データが保存されたかを取得または設定します。
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' IsSaved has no field of its own: the save button's Enabled state is the stored
            ' value, so the button is enabled exactly while there are unsaved changes.
            Return Not SaveToolStripButton.Enabled
        End Get
        Set(value As Boolean)
            ' The button and the menu item are set together because the getter reads only the
            ' button; setting only the menu item would leave IsSaved unchanged.
            SaveToolStripButton.Enabled = Not value
            FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property
    ''' <summary>
    ''' 作図オブジェクトを作成します。
    ''' </summary>
    Private ReadOnly Property DesignManager() As Graphics.DesignManager
        Get
            ' Each read re-runs InitializeDrawObject, which calls Create and the pipe check for
            ' every outdoor unit, before returning the manager. Callers such as RemoveLineData and
            ' Copy therefore act on draw objects rebuilt from the current settings. _designManager
            ' must already exist, which Initialize ensures.
            InitializeDrawObject()
            Return _designManager
        End Get
    End Property

#End Region

#Region "イベント"
    ''' <summary>
    ''' フォームが値の更新を行ったときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SimpleRelayWindow_RefreshData(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RefreshData
        Try
            ' Only the buttons and enabled states are rebuilt here; unlike RefreshBack, the
            ' viewers and sheets are left as they are.
            AddControl()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' フォームが値の復元を行ったときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SimpleRelayWindow_RefreshBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RefreshBack
        Try
            InitializePrintObject()
            ' The sheets are reloaded before AddControl because AddControl reads the outdoor
            ' sheet's active row ID to decide which button to check and scroll into view.
            UpdateSheetControls()
            AddControl()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub SimpleRelayWindow_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        Try
            ' If the window is hidden while the information dialog is shown, for example when a
            ' draw window opens, the dialog is closed and the toggle cleared. _information is
            ' expected to exist here because checking the toggle creates it.
            If Not Visible AndAlso InformationToolStripButton.Checked Then
                _information.Close()
                InformationToolStripButton.Checked = False
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' フォームを閉じる際のイベントを処理します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SimpleRelayWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim command As ClosingCommand
            ' ClosingCommand gets Check as its validation step and SetValues as its register step.
            ' Execute receives the closing event args, which gives it access to Cancel.
            command = New ClosingCommand(Me, MessageManager)
            command.CheckAction = New MethodInvoker(AddressOf Check)
            command.RegisterAction = New MethodInvoker(AddressOf SetValues)

            command.Execute(e)

        Catch ve As Sheets.InadequateInputException
            ' Input errors from the sheets get their own message; all other errors use the generic
            ' display.
            ShowInputException(ve)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub SimpleRelayWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' When the application itself is exiting, no cleanup or hand-back to the owner is
            ' done.
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                Return
            End If

            ' Thumbnail cleanup and the hand-back below happen only when the owner is a
            ' BaseWindow; with any other owner, the close ends here.
            If Not TypeOf Owner Is BaseWindow Then
                Return
            End If

            Dim outdoor As Global.Midarel.Entity.OutdoorSetting
            ' Each outdoor unit's temporary thumbnail is deleted. The path is built the same way
            ' as in AddControl, and File.Delete raises no error when the file is missing.
            For Each outdoor In Parameter.Settings.OutdoorSettings
                Dim thumb As Graphics.Thumbnail
                thumb = New Graphics.Thumbnail(outdoor.No, CurrentHistory.FilePath, UnitDesignDraw)
                System.IO.File.Delete(thumb.GetTempPath())
            Next

            ' Save, change and refresh flags are copied to the owner before SetRefreshBack gets
            ' this history's Guid and the owner is shown again.
            With DirectCast(Owner, BaseWindow)
                .IsRefresh = IsRefresh
                .IsSaved = IsSaved
                .IsChanged = IsChanged

                .SetRefreshBack(CurrentHistory.Guid)
                .Show()
            End With
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 上書き保存メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はSaveToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' Each menu item here forwards to its toolbar button through PerformClick, so the logic
        ' lives in one handler. ChangeControlEnabled keeps the enabled state of each menu item and
        ' its button in step.
        SaveToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 印刷メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はPrintToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub FilePrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintToolStripMenuItem.Click
        PrintToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 印刷プレビューメニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はPrintPreviewToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub FilePrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintPreviewToolStripMenuItem.Click
        PrintPreviewToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 印刷設定メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はPrintSettingToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub FilePrintSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintSettingToolStripMenuItem.Click
        PrintSettingToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 閉じるメニューがクリックされたときのイベントを処理します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            ' IsReturnTop is set before Close so it is already in place when the closing handlers
            ' run.
            IsReturnTop = True
            Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 新規作成メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はCreateToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationNewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationNewToolStripMenuItem.Click
        CreateToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' コピーメニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はCopyToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationCopyToolStripMenuItem.Click
        CopyToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 編集メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はEditToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationEditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationEditToolStripMenuItem.Click
        EditToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 削除メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はDeleteToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationDeleteToolStripMenuItem.Click
        DeleteToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 室外機温度情報ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はTemperatureToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationTemperatureToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationTemperatureToolStripMenuItem.Click
        TemperatureToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 集中コントローラ/BMSシステム設定ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はCentralControllerToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationCentralControllerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationCentralControllerToolStripMenuItem.Click
        CentralControllerToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 印刷・システムチェックボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はSystemCheckToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationSystemCheckToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationSystemCheckToolStripMenuItem.Click
        SystemCheckToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 図面・データの出力メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はOutputToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationOutputToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationOutputToolStripMenuItem.Click
        OutputToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' 室外機情報入力画面起動メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' このイベントの内容はOutdoorToolStripButtonをクリックしたときの動作と同じです。</remarks>
    Private Sub OperationOutdoorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationOutdoorToolStripMenuItem.Click
        OutdoorToolStripButton.PerformClick()
    End Sub
    ''' <summary>
    ''' Price Listがクリックされた時の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolPriceListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolPriceListToolStripMenuItem.Click
        Try
            ' The price list window is built from the current history and parameters, shown
            ' modally, and disposed by Using when it closes.
            Using priceList = PriceListNavigator.GetWindow(CurrentHistory, Parameter)
                priceList.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 設計条件設定がクリックされた時の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try
            ShowDesignConditionDialog()
        Catch ex As Calculater.ExceedPowerException
            ' A horsepower limit error from the design condition dialog gets its own message
            ' instead of the generic one.
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 共通設定がクリックされた時の処理を行います。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ShowSettingDialog(Parameter.Settings.OptionSetting)
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 目次とインデックスがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub
    ''' <summary>
    ''' バージョン情報メニューがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub

    ''' <summary>
    ''' 新規ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 作図画面を開きます。</remarks>
    Private Sub CreateToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateToolStripButton.Click
        Try
            ' No CurrentOutdoorNo is set, unlike Edit, so the draw window opens without an
            ' existing unit. It shares this window's Parameter and CurrentHistory objects and
            ' starts with IsSaved = True.
            Dim draw As New SimpleDrawWindow()
            draw.Parameter = Parameter
            draw.CurrentHistory = CurrentHistory
            draw.IsSaved = True
            ' This window is hidden before Show(Me), which makes it the draw window's owner.
            ' Hiding also fires VisibleChanged, which closes the information dialog.
            Hide()

            draw.Show(Me)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 保存ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        Try
            Dim save As SaveCommand
            ' SaveCommand gets three callbacks: Check to validate, SetValues to finalize
            ' thumbnails, and RefreshConnectedInfo to redraw every unit and reload the sheets.
            save = New SaveCommand(Me, MessageManager)
            save.CheckAction = New MethodInvoker(AddressOf Check)
            save.RegisterAction = New MethodInvoker(AddressOf SetValues)
            save.RefreshConnectedInfoAction = New MethodInvoker(AddressOf RefreshConnectedInfo)

            save.Execute()

        Catch ve As Sheets.InadequateInputException
            ShowInputException(ve)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' コピーボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' エントリーの複製を行います。</remarks>
    Private Sub CopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripButton.Click
        Try
            ' Copy needs a selected unit. CheckCopy validates first, and only if it passes does
            ' Copy change the settings, so an integrity failure leaves the settings untouched.
            If GetCheckedRadioButton() Is Nothing Then
                Return
            End If

            CheckCopy()
            Copy()
            IsSaved = False
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 編集ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 作図画面を開きます。</remarks>
    Private Sub EditToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditToolStripButton.Click
        Try
            Dim radio As RadioButton

            radio = GetCheckedRadioButton()
            If radio Is Nothing Then
                Return
            End If
            ' The button's Tag holds the outdoor unit number assigned in AddControl.
            Dim outdoorNo = CType(radio.Tag, Integer)

            Dim draw As New SimpleDrawWindow()
            draw.Parameter = Parameter
            draw.CurrentHistory = CurrentHistory
            draw.CurrentOutdoorNo = outdoorNo
            draw.IsSaved = True

            Hide()
            draw.Show(Me)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 削除ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' 選択している行を削除します。</remarks>
    Private Sub DeleteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteToolStripButton.Click
        Try
            Dim radio As RadioButton = GetCheckedRadioButton()
            If radio Is Nothing Then
                Return
            End If

            ' The Tag gives the outdoor unit number to remove; RemoveLineData does nothing if no
            ' setting has that number.
            RemoveLineData(CInt(radio.Tag))

            ' Once the last button is gone, no unit is left to describe, so an open information
            ' dialog is closed and the toggle cleared.
            If OutdoorFlowLayoutPanel.Controls.Count = 0 AndAlso _
                _information IsNot Nothing AndAlso _
                _information.Visible Then
                _information.Close()
                InformationToolStripButton.Checked = False
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 印刷ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripButton.Click
        Try
            ' The viewers and sheets are rebuilt from the current settings before printing, so
            ' edits made since the last load are included; Preview below does the same.
            UpdateSheetControls()
            _presenter.Print()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 印刷プレビューボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewToolStripButton.Click
        Try
            UpdateSheetControls()
            _presenter.Preview()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 印刷設定ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintSettingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintSettingToolStripButton.Click
        Try
            ' The presenter's settings step may raise a horsepower limit error, which is handled
            ' the same way as in the Tool settings menu.
            _presenter.Setting()
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 温度ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>温度設定ダイアログを表示します。</remarks>
    Private Sub TemperatureToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TemperatureToolStripButton.Click
        Try
            Using win As New TemperatureWindow()
                ' The dialog starts from IsSaved = True, and after it closes its IsChanged flag
                ' decides whether this window becomes dirty. The Using block disposes it
                ' afterwards.
                win.SimpleMode = True
                win.Parameter = Parameter
                win.CurrentHistory = CurrentHistory
                win.IsSaved = True

                win.ShowDialog(Me)

                If win.IsChanged Then
                    IsSaved = False
                    IsChanged = True
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 集中ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>集中コントローラ設定ダイアログを表示します。</remarks>
    Private Sub CentralControllerToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CentralControllerToolStripButton.Click
        Try
            Using win As New BmsSettingDialog()
                ' The central controller dialog follows the same pattern as the temperature
                ' dialog: a clean start, then its IsChanged flag marks this window dirty.
                win.SimpleMode = True
                win.Parameter = Parameter
                win.CurrentHistory = CurrentHistory
                win.IsSaved = True

                win.ShowDialog(Me)

                If win.IsChanged Then
                    IsSaved = False
                    IsChanged = True
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' システムチェックボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>システムチェックダイアログを表示します。</remarks>
    Private Sub SystemCheckToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SystemCheckToolStripButton.Click
        Try
            Using win As New PrintAndCheckWindow()
                win.SimpleMode = True
                win.Parameter = Parameter
                win.CurrentHistory = CurrentHistory
                win.IsSaved = True

                win.ShowDialog(Me)

                ' Unlike the two dialogs above, this one is judged by IsSaved. Any unsaved state
                ' it reports marks this window as both unsaved and changed.
                If Not win.IsSaved Then
                    IsSaved = False
                    IsChanged = True
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 出力ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>書式と出力の設定取得ダイアログを表示します。</remarks>
    Private Sub OutputToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutputToolStripButton.Click
        Try
            ' Output selection does not change the save state of this window.
            Using win As New OutputSelectDialog()
                win.Parameter = Parameter
                win.CurrentHistory = CurrentHistory

                win.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室外機情報ボタンがクリックされたとき（押されたとき）に発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>室外機ダイアログを表示します。</remarks>
    Private Sub OutdoorToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutdoorToolStripButton.Click
        Try
            ' The outdoor unit dialog works through the same list editor that backs OutdoorSheet,
            ' opened with EditMode.None.
            Using dia As New OutdoorUnitDialog(_outdoorListEditor, EditMode.None)
                dia.Parameter = Parameter

                dia.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 情報ボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InformationToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InformationToolStripButton.Click
        Try
            ' The checked state decides the action. When checked, the dialog is created on first
            ' use or after it was disposed; when unchecked, it is closed.
            If InformationToolStripButton.Checked Then
                If _information Is Nothing OrElse _information.IsDisposed Then
                    _information = New InformationDisplayDialog()
                    _information.Parameter = Parameter

                    ' This handler clears the toggle when the dialog closes by any route, keeping
                    ' the button in step with the dialog.
                    AddHandler DirectCast(_information, Form).FormClosed, AddressOf InformationDisplayWindow_Closed
                End If

                Dim radio As RadioButton
                ' With no unit selected, the dialog opens at this window's right edge, level with
                ' its top.
                Dim loc = New Point(Location.X + Width, Location.Y)

                radio = GetCheckedRadioButton()
                If radio IsNot Nothing Then
                    _information.CurrentOutdoorNo = CInt(radio.Tag)
                    ' With a selection, the dialog is placed 10 pixels right of the selected
                    ' button in screen coordinates. For example, a 126-pixel-wide button whose
                    ' screen position is (400, 200) gives (536, 200).
                    loc = OutdoorFlowLayoutPanel.PointToScreen(radio.Location)
                    loc.Offset(radio.Width + 10, 0)
                End If

                DirectCast(_information, Form).Location = loc

                DirectCast(_information, Form).Show(Me)
            Else
                DirectCast(_information, Form).Close()
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室外機シートのセルに入ったときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorSheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles OutdoorSheet.EnteredCell
        Try
            Dim activeID As Integer
            ' Column 0 of the active row holds the outdoor number, which matches the buttons'
            ' Tags. Checking the matching button raises CheckedChanged, which points the sheet
            ' back at the same row.
            activeID = OutdoorSheet.GetActiveRowID(0)

            ' The For Each casts every panel control to RadioButton, so the panel must hold only
            ' the buttons AddControl creates.
            For Each radio As RadioButton In OutdoorFlowLayoutPanel.Controls
                If CInt(radio.Tag) = activeID Then
                    radio.Checked = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' リレーシートのセルに入ったときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>チェックシートにデータを表示します。</remarks>
    Private Sub RelaySheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles RelaySheet.EnteredCell
        Try
            Dim data As Entity.OutdoorDetails

            ' Each relay row's Tag carries its OutdoorDetails; rows without one leave the check
            ' sheet unchanged.
            data = DirectCast(RelaySheet.Rows(RelaySheet.ActivePosition.Row).Tag, Entity.OutdoorDetails)
            If data IsNot Nothing Then
                _checkViewer.SetValue(data)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室外機のラジオボタンがチェックされた時に発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim radio As RadioButton
            radio = DirectCast(sender, RadioButton)

            ' CheckedChanged fires for both the button losing its check and the one gaining it;
            ' only the newly checked button acts.
            If radio.Checked Then
                If InformationToolStripButton.Checked Then
                    _information.CurrentOutdoorNo = CInt(radio.Tag)
                End If

                Dim outdoorNo = CInt(radio.Tag)
                ' The sheet's active cell moves to the row whose column-0 ID equals the unit
                ' number. A negative result means no such row, and the sheet is left alone.
                Dim rowID = OutdoorSheet.GetIDRow(0, outdoorNo)
                If rowID >= 0 Then
                    OutdoorSheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, rowID)
                End If
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室外機のラジオボタンがクリックされたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorRadioButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' RadioButton sets Checked, and so raises CheckedChanged, before Click, so the list
            ' editor already points at the new row when the enabled states are recomputed.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 室外機のラジオボタン上でマウスボタンが押された時に発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OutdoorRadioButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Only a left-button double click opens the unit for drawing.
            If e.Clicks <> 2 OrElse e.Button <> Windows.Forms.MouseButtons.Left Then
                Return
            End If

            Dim cur As RadioButton
            cur = DirectCast(sender, RadioButton)
            ' The first click of a double click checks the button; an unchecked button here means
            ' that check did not take place, so nothing opens.
            If Not cur.Checked Then
                Return
            End If


            Dim outdoorNo = CInt(cur.Tag)
            Dim entry As Global.Midarel.Entity.OutdoorSetting
            ' The draw window is opened for this unit in the same way as the Edit button, hiding
            ' this window first.
            entry = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)

            Dim draw As New SimpleDrawWindow()
            draw.Parameter = Parameter
            draw.CurrentHistory = CurrentHistory
            draw.CurrentOutdoorNo = entry.No
            draw.IsSaved = True
            Hide()

            draw.Show(Me)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 情報表示ウィンドウを閉じたときに発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InformationDisplayWindow_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' This keeps the toggle in step when the information dialog is closed by the user or by
        ' code.
        InformationToolStripButton.Checked = False
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' 初期化処理を定義します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' The base initialization runs first. The sheet setup after it relies on Parameter and
        ' MessageManager.
        MyBase.Initialize()

        ConnectedSheet.SheetType = UI.Forms.Control.SettingSheet.SheetTypes.Connected
        CheckSheet.MessageManager = MessageManager

        ' The list editor is created and loaded before anything else here, because AddControl and
        ' ChangeControlEnabled read it and the outdoor sheet it fills.
        _outdoorListEditor = New Sheets.OutdoorListEditor(OutdoorSheet, _
                                                            Parameter.Settings, _
                                                            Parameter.Equipment)
        _outdoorListEditor.SetValue()

        InitializePrintObject()
        ' The design manager must exist before InitializeDrawObject, the DesignManager property or
        ' DrawUnit is used. AddControl can call DrawUnit when a thumbnail file is missing, so this
        ' comes before it.
        _designManager = New Graphics.DesignManager(Parameter.Settings, Parameter.Equipment)
        InitializeDrawObject()

        AddControl()
        ChangeControlEnabled()
    End Sub
    ''' <summary>
    ''' 印刷を行うオブジェクトを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializePrintObject()
        ' Both viewers receive the object returned by a single ToNormal call. The presenter is
        ' then rebuilt around these new viewers, so every call replaces all three objects.
        Dim normal = Parameter.Settings.ToNormal()

        _relayViewer = New Sheets.RelayViewer(RelaySheet, normal, _
                                              Parameter.Equipment)
        _checkViewer = New Sheets.CheckViewer(CheckSheet, normal, _
                                              Parameter.Equipment)
        _presenter = New PrinterWindowPresenter(Me, _relayViewer, _checkViewer)
    End Sub

    ''' <summary>
    ''' 作図オブジェクトを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeDrawObject()
        Dim pipeControl As Controller.PipeController
        pipeControl = New Controller.PipeController(Parameter.Settings, Parameter.Equipment)

        Dim outdoorNo As Integer
        ' For every outdoor unit, a draw object is created and run through the pipe check with the
        ' configured piping rule option. This runs from Initialize, from each read of the
        ' DesignManager property, from UpdateSheetControls and from SettingChangeFailure.
        For Each outdoor As Global.Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            outdoorNo = outdoor.No

            _designManager.Create(outdoorNo)

            Dim lineage As Graphics.DrawLineageEntity
            lineage = _designManager.GetDrawObject(outdoorNo)
            pipeControl.CheckInfo(lineage, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
        Next
    End Sub
    ''' <summary>
    ''' チェック処理を定義します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Check()
        ''入力PGは既に追加済みのため何もする必要はありません。
    End Sub

    ''' <summary>
    ''' セルの値を保持します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetValues()
        'サムネイル構成
        For Each outdoor As Global.Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            ' This is the register step for both SaveCommand and ClosingCommand. It reads no sheet
            ' values; it only calls Definition on a thumbnail for each outdoor unit, tied to the
            ' history file path and UnitDesignDraw.
            Dim unitThumbnail As New Graphics.Thumbnail(outdoor.No, CurrentHistory.FilePath, UnitDesignDraw)
            unitThumbnail.Definition()
        Next
    End Sub

    ''' <summary>
    ''' 各室外機に応じたコントロールを追加します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddControl()
        ' The controls are copied to an array before Clear, and each is disposed only after
        ' removal. Clear does not dispose them, and disposing during enumeration would change the
        ' collection being read.
        Dim oldControls = OutdoorFlowLayoutPanel.Controls.Cast(Of Control)().ToArray()
        OutdoorFlowLayoutPanel.Controls.Clear()
        For Each ctrl In oldControls
            DisposeOutdoorButton(ctrl)
        Next

        ''サムネイル構成
        For Each outdoor As Global.Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
            ' One button is added per outdoor unit, in the order of OutdoorSettings.
            AddControl(outdoor)
        Next
    End Sub
    ''' <summary>
    ''' 各室外機に応じたコントロールを追加します。
    ''' </summary>
    ''' <param name="outdoor">追加するコントロールに対応する室外機情報を指定します。</param>
    ''' <remarks></remarks>
    Private Sub AddControl(ByVal outdoor As Global.Midarel.Entity.OutdoorSetting)
        ' The thumbnail size comes from application settings. A missing or non-numeric value makes
        ' Integer.Parse throw, and the caller's handler reports it.
        Dim thumbnailWidth = Integer.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ThumbnailWidth"))
        Dim thumbnailHeight = Integer.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ThumbnailHeight"))

        Dim mainRadio As New VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton()

        ' The unit number stored in Tag is how every other handler maps a button back to its
        ' outdoor setting.
        mainRadio.Tag = outdoor.No
        mainRadio.Appearance = Appearance.Button
        mainRadio.AutoSize = False
        mainRadio.FlatStyle = FlatStyle.Flat
        mainRadio.FlatAppearance.CheckedBackColor = Color.Aquamarine
        ' The button is 6 pixels larger than the thumbnail in each direction; a 120 x 90 thumbnail
        ' gives a 126 x 96 button.
        mainRadio.Size = New Size(thumbnailWidth + 6, thumbnailHeight + 6)
        ' The caption is the refrigerant number and the unit name; refrigerant number 3 and name
        ' AX gives "3. AX".
        mainRadio.Text = String.Format("{0}. {1}", outdoor.RefrigerantNo, outdoor.UnitName)
        mainRadio.TextAlign = ContentAlignment.TopLeft
        mainRadio.Margin = New Padding(6)

        ' The buttons are created at run time, so their handlers are attached here instead of
        ' through Handles.
        AddHandler mainRadio.Click, AddressOf OutdoorRadioButton_Click
        AddHandler mainRadio.CheckedChanged, AddressOf OutdoorRadioButton_CheckedChanged
        AddHandler mainRadio.MouseDown, AddressOf OutdoorRadioButton_MouseDown

        Dim unitThumbnail As New Graphics.Thumbnail(outdoor.No, CurrentHistory.FilePath, UnitDesignDraw)

        Dim thumbnail As String
        ' The temporary thumbnail is preferred, and the saved one is used when no temporary file
        ' exists.
        thumbnail = unitThumbnail.GetTempPath()
        If Not System.IO.File.Exists(thumbnail) Then
            thumbnail = unitThumbnail.GetPath()
        End If
        '試験運転後
        If Not System.IO.File.Exists(thumbnail) Then
            DrawUnit(outdoor.No)
            unitThumbnail.Save()
            unitThumbnail.Definition()
        End If

        mainRadio.BackgroundImageLayout = ImageLayout.Center
        ' The file is read fully into memory and the image is built from that copy, so the image
        ' does not keep the thumbnail file open.
        Using sr As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(thumbnail))
            mainRadio.BackgroundImage = Image.FromStream(sr)
        End Using
        OutdoorFlowLayoutPanel.Controls.Add(mainRadio)

        ' The button for the unit on the sheet's active row starts checked and is scrolled into
        ' view.
        If OutdoorSheet.GetActiveRowID(0) = outdoor.No Then
            mainRadio.Checked = (OutdoorSheet.GetActiveRowID(0) = outdoor.No)
            OutdoorFlowLayoutPanel.ScrollControlIntoView(mainRadio)
        End If
    End Sub
    ''' <summary>
    ''' サムネイルとコントロールを削除します。
    ''' </summary>
    ''' <param name="outdoor"></param>
    ''' <remarks></remarks>
    Private Sub RemoveControl(ByVal outdoor As Global.Midarel.Entity.OutdoorSetting)
        ' The thumbnail file name is built directly from the history file. For example, history
        ' file job.xyz in folder p and unit 3 give p\job_3.thm.
        Dim folder = IO.Path.GetDirectoryName(CurrentHistory.FilePath)
        Dim fileTitle = IO.Path.GetFileNameWithoutExtension(CurrentHistory.FilePath)

        Dim thumbnail = IO.Path.Combine(folder, _
                                        String.Format("{0}_{1}.thm", _
                                                       fileTitle, _
                                                       outdoor.No))
        If IO.File.Exists(thumbnail) Then
            IO.File.Delete(thumbnail)
        End If

        ' The scan stops at the first match because RemoveAt shifts the later indices; the removed
        ' button is disposed after it leaves the panel.
        For index = 0 To OutdoorFlowLayoutPanel.Controls.Count - 1
            If CInt(DirectCast(OutdoorFlowLayoutPanel.Controls(index), RadioButton).Tag) = outdoor.No Then
                Dim ctrl As Control = OutdoorFlowLayoutPanel.Controls(index)
                OutdoorFlowLayoutPanel.Controls.RemoveAt(index)
                DisposeOutdoorButton(ctrl)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>外機のボタンとそのサムネイル画像を破棄します。</summary>
    Private Shared Sub DisposeOutdoorButton(ByVal button As Control)
        ' The background image is disposed together with the button, so the memory loaded in
        ' AddControl is released when a button is discarded.
        If button.BackgroundImage IsNot Nothing Then button.BackgroundImage.Dispose()
        button.Dispose()
    End Sub

    ''' <summary>
    ''' Removes one outdoor unit and everything tied to it; an unknown number does nothing.
    ''' </summary>
    Private Sub RemoveLineData(ByVal outdoorNo As Integer)
        Dim outdoor As Global.Midarel.Entity.OutdoorSetting
        outdoor = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)

        If outdoor IsNot Nothing Then
            ' Zone entries for the unit are removed first. The list editor's Remove takes no
            ' number and acts on its current row, so it relies on the sheet's active row matching
            ' the selected button, which CheckedChanged maintains.
            Parameter.Settings.ZoneSetting.RemoveByOutdoorNo(outdoorNo)

            _outdoorListEditor.Remove()
            ' This goes through the DesignManager property, so all draw objects are rebuilt just
            ' before this unit's object is removed.
            DesignManager.Remove(outdoorNo)

            ' The thumbnail file and button are removed last, then the enabled states are
            ' refreshed and the window is marked unsaved.
            RemoveControl(outdoor)

            ChangeControlEnabled()

            IsSaved = False
        End If
    End Sub

    Private Sub ChangeControlEnabled()
        ' Copy, edit and delete follow the list editor's current row. The toolbar buttons copy the
        ' menu items, and the information button follows Edit.
        OperationCopyToolStripMenuItem.Enabled = _outdoorListEditor.CanCopy
        OperationEditToolStripMenuItem.Enabled = _outdoorListEditor.CanEdit
        OperationDeleteToolStripMenuItem.Enabled = _outdoorListEditor.CanRemove

        CopyToolStripButton.Enabled = OperationCopyToolStripMenuItem.Enabled
        EditToolStripButton.Enabled = OperationEditToolStripMenuItem.Enabled
        DeleteToolStripButton.Enabled = OperationDeleteToolStripMenuItem.Enabled

        InformationToolStripButton.Enabled = OperationEditToolStripMenuItem.Enabled

        ' Every remaining command needs at least one outdoor unit; with a count of zero, printing,
        ' preview, output, central controller and system check are all disabled.
        Dim hasOutdoor = Parameter.Settings.OutdoorSettings.Count <> 0

        FilePrintToolStripMenuItem.Enabled = hasOutdoor
        FilePrintPreviewToolStripMenuItem.Enabled = hasOutdoor

        OperationOutputToolStripMenuItem.Enabled = hasOutdoor
        OperationCentralControllerToolStripMenuItem.Enabled = hasOutdoor
        OperationSystemCheckToolStripMenuItem.Enabled = hasOutdoor

        PrintToolStripButton.Enabled = hasOutdoor
        PrintPreviewToolStripButton.Enabled = hasOutdoor

        CentralControllerToolStripButton.Enabled = hasOutdoor
        SystemCheckToolStripButton.Enabled = hasOutdoor
        OutputToolStripButton.Enabled = hasOutdoor
    End Sub
    Private Function GetCheckedRadioButton() As RadioButton
        ' This returns the first checked button, or Nothing when none is checked. Every panel
        ' control is cast to RadioButton, so a control of any other type would throw here.
        For Each ctrl As RadioButton In OutdoorFlowLayoutPanel.Controls
            If ctrl.Checked Then
                Return ctrl
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' セルコントロールを更新します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateSheetControls()
        ' The viewers, presenter and draw objects are rebuilt, then the outdoor list and relay
        ' sheet are reloaded from the current settings.
        InitializePrintObject()
        InitializeDrawObject()

        _outdoorListEditor.SetValue()
        _relayViewer.SetValue()

        ' The check sheet is cleared and filled again only when the relay sheet has an active row,
        ' that is, when the row index is above -1.
        _checkViewer.Clear()
        If RelaySheet.ActivePosition.Row > -1 Then
            Dim data As Entity.OutdoorDetails
            data = DirectCast(RelaySheet.Rows(RelaySheet.ActivePosition.Row).Tag, Entity.OutdoorDetails)
            _checkViewer.ChangeSheetStyle()
            _checkViewer.SetValue(data)
        End If

    End Sub

    ''' <summary>
    ''' エントリーをコピーします。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckCopy()
        ' The list editor first checks that one more entry can be added.
        _outdoorListEditor.CheckCopyCount(1)

        ' The candidate is the clone returned by Clone. The new unit number and a unique wiring
        ' system name are set on it, not on the entry returned by GetValue.
        Dim outdoor = _outdoorListEditor.GetValue().Clone()
        Dim orgNo = outdoor.No

        outdoor.No = Parameter.Settings.OutdoorSettings.GetNewUnitNo()
        outdoor.WiringSystem = Parameter.Settings.OutdoorSettings.GetUniqueWiringSystemName(outdoor.WiringSystem)

        ' All four controller setting collections are checked against the copied unit.
        Dim settingCollections() As Global.Midarel.Entity.ControllerSettingCollection = New Global.Midarel.Entity.ControllerSettingCollection() { _
             Parameter.Settings.CentralControllerSetting.CompliantSettings, _
             Parameter.Settings.CentralControllerSetting.CentralSettings, _
             Parameter.Settings.CentralControllerSetting.OnOffSettings, _
             Parameter.Settings.CentralControllerSetting.BmsSystemSettings}

        For Each controllerSettings In settingCollections
            Dim cloneCollection As Global.Midarel.Entity.ControllerSettingCollection = Nothing
            ' Only a collection connected to the original unit is cloned. In the clone, every
            ' controller connected to the original gains an extra system entry carrying the new
            ' number, unit name and wiring system. Unconnected collections pass Nothing to the
            ' check.
            If controllerSettings.Any(Function(c) c.IsConnected(orgNo)) Then
                cloneCollection = controllerSettings.Clone
                For Each cloneEntity As Global.Midarel.Entity.ControllerSettingEntity In cloneCollection
                    Dim cs = cloneEntity.ConnectSystemCollection.FirstOrDefault(Function(s) s.No = orgNo)
                    If cs IsNot Nothing Then
                        Dim newCS = cs.Clone()
                        newCS.No = outdoor.No
                        newCS.SystemName = outdoor.UnitName
                        newCS.LineName = outdoor.WiringSystem
                        cloneEntity.ConnectSystemCollection.Add(newCS)
                    End If
                Next
            End If

            '配管系総室内機台数を制限
            Calculater.IntegrityChecker.CheckIndoorOfWiringSystem(outdoor, _
                                                                  Parameter.Settings, _
                                                                  outdoor.ConnectedIndoor.Count(), _
                                                                  cloneCollection).Match(Result.EmptyAction(Of Unit), _
                                                                                         Sub(ex) Throw ex)
        Next

    End Sub

    ''' <summary>
    ''' エントリーをコピーします。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Copy()
        ' The draw data is copied through the DesignManager property, which returns the new unit
        ' number; the new setting is then looked up and given a unique wiring system name.
        Dim outdoor = _outdoorListEditor.GetValue()
        Dim newNo = DesignManager.Copy(outdoor.No)

        Dim newOutdoor = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(newNo)
        newOutdoor.WiringSystem = Parameter.Settings.OutdoorSettings.GetUniqueWiringSystemName(newOutdoor.WiringSystem)

        ' Controller connections are copied from the original number to the new one, with the new
        ' wiring name and indoor count.
        Parameter.Settings.CentralControllerSetting. _
                CopyConnectSetting(outdoor.No, newOutdoor.No, newOutdoor.WiringSystem, newOutdoor.ConnectedIndoor.Count)

        ' The new unit is written to the outdoor sheet at index MaxRows, after the existing rows.
        _outdoorListEditor.SetData(OutdoorSheet.MaxRows, newOutdoor)

        ' The source thumbnail is the original unit's temporary file if present, otherwise its
        ' saved file.
        Dim unitThumbnail As New Graphics.Thumbnail(outdoor.No, CurrentHistory.FilePath, UnitDesignDraw)

        Dim thumbnail As String
        thumbnail = unitThumbnail.GetTempPath()
        If Not System.IO.File.Exists(thumbnail) Then
            thumbnail = unitThumbnail.GetPath()
        End If
        If System.IO.File.Exists(thumbnail) Then
            Dim copyPath As String
            copyPath = New Graphics.Thumbnail(newOutdoor.No, CurrentHistory.FilePath, UnitDesignDraw).GetPath()
            ' The target keeps the new unit's file name but sits in the source's folder, so a
            ' temporary source yields a copy beside the temporary files. Any existing file is
            ' overwritten.
            copyPath = IO.Path.Combine(IO.Path.GetDirectoryName(thumbnail), _
                                    IO.Path.GetFileName(copyPath))
            System.IO.File.Copy(thumbnail, copyPath, True)
        End If

        ' If no source thumbnail existed, AddControl draws and saves one for the new unit.
        AddControl(newOutdoor)
    End Sub

    ''' <summary>
    ''' An existing draw object is removed first so Create starts fresh. The pipe check runs, then
    ''' the piping is drawn onto UnitDesignDraw. Callers save the thumbnail right after this
    ''' returns.
    ''' </summary>
    Private Sub DrawUnit(ByVal outdoorNo As Integer)
        If _designManager.GetDrawObject(outdoorNo) IsNot Nothing Then
            _designManager.Remove(outdoorNo)
        End If

        _designManager.Create(outdoorNo)

        Dim lineage As Graphics.DrawLineageEntity
        lineage = _designManager.GetDrawObject(outdoorNo)

        Dim pipeControl As New Controller.PipeController(Parameter.Settings, Parameter.Equipment)
        pipeControl.CheckInfo(lineage, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)


        Dim unitGraphic As New Graphics.UnitGraphics(UnitDesignDraw, Parameter.Settings, Parameter.Equipment)
        unitGraphic.DrawPipingObject(_designManager.GetDrawObject(outdoorNo), False)
    End Sub

    ''' <summary>
    ''' 設定ダイアログを表示します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IPrinterWindow_ShowPrintSettingDialog() As DialogResult Implements IPrinterWindow.ShowPrintSettingDialog
        Dim res As DialogResult
        ' The result goes back to the presenter that asked for the dialog. Only OK marks the
        ' window unsaved.
        res = ShowSettingDialog(Parameter.Settings.OptionSetting, 2)

        ''設定が更新された場合
        If res = Windows.Forms.DialogResult.OK Then
            IsSaved = False
        End If

        Return res
    End Function
    ''' <summary>
    ''' 設定変更に成功した場合の処理を定義します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SettingChangeSuccess()
        ' After the base handling, the viewers and sheets are rebuilt from the changed settings,
        ' and the window is marked unsaved.
        MyBase.SettingChangeSuccess()

        UpdateSheetControls()
        IsSaved = False
    End Sub
    ''' <summary>
    ''' 設定変更に失敗した場合の処理を定義します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SettingChangeFailure()
        MyBase.SettingChangeFailure()

        ' On failure, the draw objects are rebuilt and the existing viewers are reloaded without
        ' being recreated. The save state is not changed.
        InitializeDrawObject()

        _relayViewer.SetValue()
        Dim outdoor As Entity.OutdoorDetails
        outdoor = _relayViewer.GetValue()

        ' The check sheet is refilled only when the relay viewer reports a current unit.
        If outdoor IsNot Nothing Then
            _checkViewer.ChangeSheetStyle()
            _checkViewer.SetValue(outdoor)
        End If
    End Sub

    ''' <summary>
    ''' Called by SaveCommand. For every button, the unit is redrawn, its thumbnail saved and
    ''' defined, and the button image reloaded from the saved path rather than the temporary one.
    ''' </summary>
    Private Sub RefreshConnectedInfo()
        For Each btn As Windows.Forms.RadioButton In OutdoorFlowLayoutPanel.Controls
            Dim outdoorNo As Integer
            outdoorNo = CInt(btn.Tag)

            Dim setting As Global.Midarel.Entity.OutdoorSetting
            ' Each button's Tag must still match an existing outdoor setting, because setting.No
            ' is read without a null check.
            setting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
            Dim details As New Entity.OutdoorDetails(setting, Parameter.Settings, Parameter.Equipment)

            Dim unitThumbnail = New Graphics.Thumbnail(setting.No, CurrentHistory.FilePath, UnitDesignDraw)

            DrawUnit(setting.No)
            unitThumbnail.Save()
            unitThumbnail.Definition()

            Using sr As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(unitThumbnail.GetPath()))
                btn.BackgroundImage = Image.FromStream(sr)
            End Using

        Next


        ' The sheets are reloaded once, after every thumbnail has been redrawn.
        UpdateSheetControls()
    End Sub

#End Region

End Class
