''' <summary>
''' Shows a relay sheet and a check sheet for the project's equipment and lets the user print,
''' preview, save, step back in the wizard or open the setting dialogs. Initialize runs on the
''' RefreshBack event. It converts the settings to normal form, wraps the two sheets in a
''' RelayViewer and a CheckViewer, and hands both to a PrinterWindowPresenter, which serves the
''' print commands and calls back through IPrinterWindow. Selecting a relay row pushes that row's
''' OutdoorDetails into the check viewer. SimpleMode switches between an offline flow that saves and
''' confirms locally and a wizard flow that uses SaveCommand and ClosingCommand and, on close,
''' passes the IsRefresh, IsSaved and IsChanged flags back to the owner window before showing it
''' again.
''' </summary>
Public Class PrintAndCheckWindow
    Inherits WizardWindow
    Implements IPrinterWindow

#Region " Field "
    ''' <summary>
    ''' Created in Initialize, so the print, preview and print-setting handlers depend on
    ''' RefreshBack having run Initialize first.
    ''' </summary>
    Private _presenter As PrinterWindowPresenter

    ''' <summary>
    ''' Wraps RelaySheet and is rebuilt on every Initialize; its GetValue supplies the
    ''' OutdoorDetails that the check viewer displays.
    ''' </summary>
    Private _relayViewer As Sheets.RelayViewer
    ''' <summary>
    ''' Wraps CheckSheet and shows the details of one outdoor entry; ChangeSheetStyle is called on
    ''' it before each SetValue in every path that refreshes it.
    ''' </summary>
    Private _checkViewer As Sheets.CheckViewer
#End Region

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   なし。
    ''' 
    ''' 引数:   なし。
    ''' 
    ''' 戻り値: なし。
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.AddEventHandler()

    End Sub

#Region " Event "
    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OutputDialog_RefreshBackメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OutputDialog_RefreshBack(ByVal sender As Object, ByVal e As EventArgs) Handles Me.RefreshBack
        ' Each RefreshBack event rebuilds the viewers, the presenter and the draw objects, so data
        ' changed in another wizard step is reloaded here.
        Try
            ' 各種初期処理
            Me.Initialize()

        Catch ex As Exception
            ' A failure during initialisation is reported through ShowException instead of leaving
            ' the event handler.
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   PrintAndCheckWindow_FormClosingメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub PrintAndCheckWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Simple mode handles the unsaved-data prompt itself. The wizard mode hands the decision
        ' to ClosingCommand.
        Try
            If (Me.SimpleMode) Then
                ' IsSaved is derived from the save button being disabled, so a window with nothing
                ' left to save closes without a prompt.
                If Me.IsSaved Then
                    Return
                End If

                ' Yes commits the sheet values through Check and SetValues, No discards them by
                ' clearing IsChanged, and Cancel keeps the window open through e.Cancel.
                Select Case Me.ShowProjectConfirmMessage(MessageId.CommonM00003, MessageBoxButtons.YesNoCancel)
                    Case System.Windows.Forms.DialogResult.Yes
                        Me.Check()
                        Me.SetValues()

                        ' Only the Yes branch sets IsChanged to True. No forces it to False,
                        ' whatever value it held before.
                        Me.IsChanged = True

                    Case System.Windows.Forms.DialogResult.No
                        Me.IsChanged = False

                    Case System.Windows.Forms.DialogResult.Cancel
                        e.Cancel = True
                End Select

                ' Returning here keeps ClosingCommand from also running in simple mode.
                Return
            End If

            ' ClosingCommand gets the same Check and SetValues delegates as the save path, and it
            ' gets the closing arguments, so it has what it needs to cancel the close.
            Dim factoty As New ClosingCommand(Me, Me.MessageManager)
            With factoty
                .CheckAction = New MethodInvoker(AddressOf Check)
                .RegisterAction = New MethodInvoker(AddressOf SetValues)
                .Execute(e)
            End With
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
            ' Any failure while closing cancels the close, so a rejected check or a failed save
            ' leaves the window and its data in place.
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OutputDialog_FormClosedメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OutputDialog_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' This hands state back to the owner window after this window has closed.
        Try
            ' アプリケーション実行時
            If (e.CloseReason = CloseReason.ApplicationExitCall) OrElse Me.SimpleMode Then
                Return
            End If

            ' TypeOf ... Is gives False for Nothing, so a missing owner is skipped here just like
            ' an owner of another type.
            If Not TypeOf Me.Owner Is BaseWindow Then
                Return
            End If

            ' The remaining steps copy this window's flags onto the owner and then show the owner
            ' again.
            Dim ownerWindow As BaseWindow = CType(Me.Owner, BaseWindow)

            ' 再表示する場合には更新を伝えておく
            ownerWindow.IsRefresh = Me.IsRefresh

            ' 親情報取得
            ownerWindow.IsSaved = Me.IsSaved
            ' The flags are copied before Show, so the owner already has this window's state when
            ' it becomes visible again.
            ownerWindow.IsChanged = Me.IsChanged

            ' 更新の指示があるかどうか
            If (Me.IsRefresh) Then
                ' A refresh is requested only when IsRefresh is set, for example after FileExit or
                ' after a successful settings change, and the current history's Guid tells the
                ' owner what to reload.
                ownerWindow.SetRefreshBack(MyBase.CurrentHistory.Guid)
            End If

            ' 親画面の再表示
            ownerWindow.Show()

        Catch ex As Exception
            ' Errors during the hand-off are shown to the user and are not propagated out of
            ' FormClosed.
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   FileSaveToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu item forwards to the toolbar button, so the save logic exists only in
        ' SaveToolStripButton_Click.
        Me.SaveToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   FilePrintToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub FilePrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintToolStripMenuItem.Click
        ' Forwards to the print button, which calls the presenter's Print.
        Me.PrintToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   FilePrintPreviewToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub FilePrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintPreviewToolStripMenuItem.Click
        ' Forwards to the preview button, which calls the presenter's Preview.
        Me.PrintPreviewToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   FilePrintSettingToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub FilePrintSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FilePrintSettingToolStripMenuItem.Click
        ' Forwards to the print-setting button, which calls the presenter's Setting.
        Me.PrintSettingToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   FileExitToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
        ' Exit closes this window and asks the owner to refresh.
        Try
            ' Both flags are set before Close because FormClosed reads IsRefresh to decide whether
            ' the owner is told to refresh.
            Me.IsRefresh = True
            Me.IsReturnTop = True

            ' In wizard mode, closing here still passes through FormClosing, so unsaved data goes
            ' through ClosingCommand first.
            Me.Close()

        Catch ex As Exception
            ' An exception from the close path is shown instead of being thrown out of the click
            ' handler.
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OperationBackToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OperationBackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationBackToolStripMenuItem.Click
        ' PerformButtonClick raises the split button's ButtonClick event, not its drop-down, which
        ' is the event BackToolStripSplitButton_ButtonClick handles.
        Me.BackToolStripSplitButton.PerformButtonClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OperationNextToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OperationNextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationNextToolStripMenuItem.Click
        ' Forwards to the Next toolbar button's Click handler.
        Me.NextToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OperationOutputToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OperationOutputToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OperationOutputToolStripMenuItem.Click
        ' Forwards to the output button, which opens OutputSelectDialog.
        Me.OutputToolStripButton.PerformClick()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   ToolPriceListToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub ToolPriceListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolPriceListToolStripMenuItem.Click
        Try
            ' PriceListNavigator builds the window from the current history and parameter. Using
            ' disposes it once the modal dialog returns.
            Using window As PriceListWindow = PriceListNavigator.GetWindow(Me.CurrentHistory, Me.Parameter)
                window.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   ToolDesignConditionToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try
            ' ExceedPowerException from the design-condition dialog gets its own message, ahead of
            ' the general handler.
            Me.ShowDesignConditionDialog()
        Catch ex As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   ToolSettingToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSettingToolStripMenuItem.Click
        Try
            ' Opens the settings dialog on the option settings with no extra argument. The
            ' drawing-setting button and the print-setting path pass 3 and 2 instead.
            Me.ShowSettingDialog(MyBase.Parameter.Settings.OptionSetting)
        Catch ex As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   HelpContentsIndexToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ' Opens the help contents.
        Me.ShowHelp()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   HelpAboutSelectionToolToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub HelpAboutSelectionToolToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutSelectionToolToolStripMenuItem.Click
        ' Opens the version dialog.
        Me.ShowVersionDialog()
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   SaveToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        ' Saving follows the same SimpleMode split as closing.
        Try
            ' The offline path commits the values directly, without SaveCommand.
            If (Me.SimpleMode) Then 'オフライン
                ' チェック
                Me.Check()
                Me.SetValues()
                ' Setting IsSaved to True disables the save button and its menu item through the
                ' property setter, which also blocks further saves until something marks the data
                ' unsaved again.
                Me.IsSaved = True
                ' IsChanged is raised as well, matching the Yes branch of the simple-mode closing
                ' prompt.
                Me.IsChanged = True

            Else
                ' The wizard path also gives SaveCommand RefreshConnectingInfo, so it can reload
                ' the relay and check sheets. The order of the three actions is decided inside
                ' SaveCommand.
                Dim action As New SaveCommand(Me, Me.MessageManager)
                With action
                    .CheckAction = New MethodInvoker(AddressOf Check)
                    .RegisterAction = New MethodInvoker(AddressOf SetValues)
                    .RefreshConnectedInfoAction = New MethodInvoker(AddressOf RefreshConnectingInfo)
                    .Execute()
                End With
            End If

        Catch ex As ApplicationException
            ' ApplicationException is shown with its own handler before the general catch.
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   BackToolStripSplitButton_ButtonClickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub BackToolStripSplitButton_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles BackToolStripSplitButton.ButtonClick
        ' Going back clears IsReturnTop, unlike FileExit, which sets it.
        Try
            Me.IsReturnTop = False

            ' The back target from the checked drop-down item is registered with WizardNavigator
            ' while this window still exists, before Close runs the closing handlers.
            Me.SetBackWindow()
            Me.Close()

        Catch ex As Exception
            ' A failure during navigation is shown and the window stays as it is.
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   NextToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub NextToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextToolStripButton.Click
        Try

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   DropDownToolStripMenuItem_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Protected Sub DropDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Makes the Back drop-down items behave like radio buttons: exactly the clicked item ends
        ' up checked.
        Try
            ' AddEventHandler attaches this handler only to ToolStripMenuItem entries, so this
            ' cast matches how it is wired.
            Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

            ' OwnerItem is the split button whose drop-down contains the clicked item, which gives
            ' access to the sibling items.
            Dim dropDown As ToolStripSplitButton = DirectCast(item.OwnerItem, ToolStripSplitButton)
            For Each dropDownItem As ToolStripItem In dropDown.DropDownItems
                If TypeOf dropDownItem Is ToolStripMenuItem Then
                    Dim menuItem As ToolStripMenuItem = CType(dropDownItem, ToolStripMenuItem)
                    ' Separators and other item types are skipped. For example, clicking
                    ' UnitConnection while IndoorList is checked leaves only UnitConnection
                    ' checked.
                    menuItem.Checked = (item Is menuItem)
                End If
            Next
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   PrintToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripButton.Click
        Try
            ' Printing is delegated entirely to the presenter, which owns both viewers.
            _presenter.Print()

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   PrintPreviewToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewToolStripButton.Click
        Try
            ' Preview goes through the same presenter as printing.
            _presenter.Preview()

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   PrintSettingToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub PrintSettingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintSettingToolStripButton.Click
        Try
            ' The presenter's setting flow can raise ExceedPowerException, which gets its own
            ' message.
            _presenter.Setting()

        Catch ex As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   OutputToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub OutputToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutputToolStripButton.Click
        Try
            ' The dialog needs Parameter and CurrentHistory before ShowDialog. Using disposes it
            ' after it closes.
            Using dialog As New OutputSelectDialog
                dialog.Parameter = MyBase.Parameter
                dialog.CurrentHistory = MyBase.CurrentHistory
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   DrawingSettingToolStripButton_Clickメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub DrawingSettingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DrawingSettingToolStripButton.Click
        Try
            ' Same settings dialog as the Tool menu, opened with the extra argument 3.
            ShowSettingDialog(MyBase.Parameter.Settings.OptionSetting, 3)

        Catch ex As Calculater.ExceedPowerException
            Me.ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   RelaySheet_EnteredCellメソッド
    ''' 
    ''' 引数:   sender  As Object  : (IN) イベント発生オブジェ
    '''         e       As EventArgs:
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub RelaySheet_EnteredCell(ByVal sender As Object, ByVal e As EventArgs) Handles RelaySheet.EnteredCell
        Try
            ' Each relay row's Tag holds its OutdoorDetails. A row whose Tag is Nothing gives
            ' Nothing and leaves the check sheet unchanged. A Tag of any other type makes CType
            ' throw, and the catch below reports it.
            Dim detail As Entity.OutdoorDetails = CType(Me.RelaySheet.Rows(Me.RelaySheet.ActivePosition.Row).Tag, Entity.OutdoorDetails)
            If (detail Is Nothing) Then
                Return
            End If

            ' Only the check viewer is updated. The relay sheet keeps its current content.
            _checkViewer.SetValue(detail)

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
#End Region

#Region " Method "
    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   Initializeメソッド
    ''' 
    ''' 引数:   なし。
    ''' 
    ''' 戻り値: なし。
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Protected Overrides Sub Initialize()

        ' The base initialisation runs first. CheckSheet then receives the base MessageManager
        ' before any viewer uses it.
        MyBase.Initialize()
        ' メッセージマネージャの設定
        Me.CheckSheet.MessageManager = MyBase.MessageManager

        ' Both viewers share the settings converted by ToNormal. The drawing objects and the pipe
        ' controller below use the unconverted Parameter.Settings.
        Dim settings As Global.Midarel.Entity.Settings = MyBase.Parameter.Settings.ToNormal()
        _relayViewer = New Sheets.RelayViewer(Me.RelaySheet, settings, MyBase.Parameter.Equipment)
        _checkViewer = New Sheets.CheckViewer(Me.CheckSheet, settings, MyBase.Parameter.Equipment)
        ' The presenter needs both viewers, so it is built only after they exist.
        _presenter = New PrinterWindowPresenter(Me, _relayViewer, _checkViewer)

        ' 描画オブジェクト生成
        Me.InitializeDrawObject()

        ' Order matters here: the relay sheet is filled first, then the check sheet style is set,
        ' and then the check sheet gets the relay viewer's current value.
        _relayViewer.SetValue()
        ' 系統により切り替わるシートの初期化
        _checkViewer.ChangeSheetStyle()

        _checkViewer.SetValue(_relayViewer.GetValue())

        ' Control visibility follows the SimpleMode value at this point, so SimpleMode must be set
        ' before Initialize for the toolbar to match.
        Me.ChangeControlVisible()
        ' Makes sure one Back drop-down item is checked, so SetBackWindow has a target.
        Me.SetMenuItemCheck()
    End Sub

    ''' <summary>
    ''' For each outdoor setting, builds its draw object and runs the pipe controller's input-rule
    ''' check on it, using the PipingRuleCheck option. With no outdoor settings it does nothing. It
    ''' runs from Initialize and again from RefreshConnectingInfo.
    ''' </summary>
    Private Sub InitializeDrawObject()
        ' 描画オブジェクト生成
        Dim design As New Graphics.DesignManager(MyBase.Parameter.Settings, MyBase.Parameter.Equipment)

        ' 描画情報の入力規則チェックのため
        Dim controller As New Controller.PipeController(MyBase.Parameter.Settings, MyBase.Parameter.Equipment)

        ' Each outdoor unit is keyed by its No, both when the draw object is created and when it
        ' is fetched.
        For Each outdoor As Global.Midarel.Entity.OutdoorSetting In MyBase.Parameter.Settings.OutdoorSettings
            ' 室内編集描画オブジェクト初期化
            design.Create(outdoor.No)
            ' The object returned for this No is the one created on the previous line and is
            ' passed directly to the rule check.
            Dim draw As Graphics.DrawLineageEntity = design.GetDrawObject(outdoor.No)

            ' 描画するデータに変換した際に、入力規則より大きい配管を警告する
            controller.CheckInfo(draw, MyBase.Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
        Next outdoor
    End Sub

    ''' <summary>
    ''' Passed as the CheckAction of SaveCommand and ClosingCommand, and called directly before
    ''' SetValues in simple mode.
    ''' </summary>
    Private Sub Check()

    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   AddEventHandlerメソッド
    ''' 
    ''' 引数:   なし。
    ''' 
    ''' 戻り値: なし。
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub AddEventHandler()
        ' Runs once from the constructor, so each Back drop-down menu item gets exactly one Click
        ' handler. Non-menu entries such as separators are skipped.
        For Each item As ToolStripItem In Me.BackToolStripSplitButton.DropDownItems
            If TypeOf item Is ToolStripMenuItem Then
                Dim menuItem As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                AddHandler menuItem.Click, AddressOf DropDownToolStripMenuItem_Click
            End If
        Next item
    End Sub

    ''' <summary>
    ''' Every wizard-only control is hidden in simple mode and shown otherwise.
    ''' </summary>
    Private Sub ChangeControlVisible()
        ' Save, Back and Next are toolbar entries used only in wizard mode.
        Me.SaveToolStripButton.Visible = Not SimpleMode
        Me.BackToolStripSplitButton.Visible = Not SimpleMode
        Me.NextToolStripButton.Visible = Not SimpleMode
        Me.OperationToolStripSeparator1.Visible = Not SimpleMode
        Me.ToolBarToolStripSeparator1.Visible = Not SimpleMode
        Me.ToolBarToolStripSeparator2.Visible = Not SimpleMode
        ' The separators are hidden together with the buttons, so the toolbar and menus show no
        ' empty gaps.
        Me.FileToolStripSeparator1.Visible = Not SimpleMode

        ' The menu items copy the toolbar buttons' visibility, so they have to be set after the
        ' buttons.
        Me.FileSaveToolStripMenuItem.Visible = Me.SaveToolStripButton.Visible
        Me.OperationBackToolStripMenuItem.Visible = Me.BackToolStripSplitButton.Visible
        Me.OperationNextToolStripMenuItem.Visible = Me.NextToolStripButton.Visible
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   SetBackWindowメソッド
    ''' 
    ''' 引数:   なし。
    ''' 
    ''' 戻り値: なし。
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    Private Sub SetBackWindow()
        ' The role stays None when no item is checked.
        Dim role As WizardWindowRole = WizardWindowRole.None
        ' Select Case True takes the first checked item in this listed order. For example, if both
        ' IndoorList and UnitConnection were checked, IndoorList would win.
        Select Case True
            Case BackIndoorListToolStripMenuItem.Checked
                role = WizardWindowRole.IndoorList
            Case BackUnitConnectionToolStripMenuItem.Checked
                role = WizardWindowRole.UnitConnection
            Case BackUnitConnectionDrawToolStripMenuItem.Checked
                role = WizardWindowRole.UnitConnectionDraw
            Case BackCentralControllerToolStripMenuItem.Checked
                ' The central-controller item maps to the BmsSetting role.
                role = WizardWindowRole.BmsSetting
        End Select

        ' WizardNavigator receives the role together with this window.
        WizardNavigator.SetBackWindow(role, Me)
    End Sub

    '''****************************************************************
    ''' -------------------------------------------------------------------------------------------------
    ''' 機能:   SetMenuItemCheckメソッド
    ''' 
    ''' 引数:   なし
    ''' 
    ''' 戻り値: なし
    ''' -------------------------------------------------------------------------------------------------
    '''****************************************************************
    ''' <summary> 
    ''' <para>機能：　各メニュー項目の選択状態を設定する</para>
    ''' </summary>
    Private Sub SetMenuItemCheck()
        ' The first menu item is kept as the fallback selection.
        Dim firstMenuItem As ToolStripMenuItem = Nothing
        ' This becomes True only when an enabled, checked item is found.
        Dim hasChecked As Boolean = False

        ' Only ToolStripMenuItem entries count. Separators are skipped.
        For Each item As ToolStripItem In Me.BackToolStripSplitButton.DropDownItems
            If Not TypeOf item Is ToolStripMenuItem Then
                Continue For
            End If

            Dim menuItem As ToolStripMenuItem = CType(item, ToolStripMenuItem)
            ' The first menu item is recorded before its Enabled and Checked state is examined.
            If firstMenuItem Is Nothing Then
                firstMenuItem = menuItem
            End If

            ' A checked item that is disabled does not count as a selection and is unchecked, so
            ' the back target always points at an enabled step when another item is checked.
            If Not menuItem.Enabled Then
                ' This unchecks only the disabled items reached before the loop stops.
                menuItem.Checked = False
            End If
            If Not menuItem.Checked Then
                Continue For
            End If

            ' The scan stops at the first enabled, checked item, so later items are not inspected.
            ' For example, with A disabled and checked, B unchecked and C checked, A is unchecked,
            ' C is found and the fallback is not used.
            hasChecked = True
            Exit For
        Next item

        ' The fallback checks the first menu item whatever its Enabled state.
        If Not hasChecked Then
            ' 未選択状態ならば最初のメニュー項目を選択する
            firstMenuItem.Checked = True
        End If
    End Sub
#End Region

#Region " IPrintWindow members"

    ''' <summary>
    ''' Called through IPrinterWindow. It opens the settings dialog with argument 2 and reports the
    ''' dialog result back to the caller.
    ''' </summary>
    Private Function ShowPrintSettingDialog() As System.Windows.Forms.DialogResult Implements IPrinterWindow.ShowPrintSettingDialog
        Dim result As System.Windows.Forms.DialogResult = ShowSettingDialog(MyBase.Parameter.Settings.OptionSetting, 2)
        ' Only OK marks the window for refresh and enables saving again. Cancel or any other
        ' result leaves both flags alone.
        If (result = System.Windows.Forms.DialogResult.OK) Then
            Me.IsRefresh = True
            Me.IsSaved = False
        End If

        ' The result is returned unchanged, so the caller can react to OK itself.
        Return result
    End Function
#End Region

#Region " WizardWindow members "

    ''' <summary>
    ''' After a settings change succeeds, the sheets are rebuilt from the new settings and the
    ''' change is marked as unsaved.
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        ' The base handling runs before the sheets are reloaded.
        MyBase.SettingChangeSuccess()

        ' 室内接続情報を更新
        Me.RefreshConnectingInfo()
        ' Setting IsRefresh makes FormClosed ask the owner to reload in wizard mode.
        Me.IsRefresh = True

        ' In simple mode the unsaved state is put on the owner window instead of this one.
        If (Me.SimpleMode) Then
            ' This cast assumes the owner is a BaseWindow.
            CType(Me.Owner, BaseWindow).IsSaved = False
        Else
            ' Setting IsSaved to False enables the save button and its menu item again.
            Me.IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' After a settings change fails, both sheets are redrawn from the current values.
    ''' </summary>
    Protected Overrides Sub SettingChangeFailure()
        ' The base failure handling runs first.
        MyBase.SettingChangeFailure()
        ' The relay sheet is reloaded before its value is read.
        _relayViewer.SetValue()
        ' The current OutdoorDetails now comes from the reloaded relay sheet.
        Dim detail As Entity.OutdoorDetails = _relayViewer.GetValue()
        If (detail Is Nothing) Then
            ' When the relay viewer has no current details, the check sheet keeps its previous
            ' content.
            Return
        End If

        ' チェックシートの設定
        _checkViewer.ChangeSheetStyle()
        ' The style is changed before the values are set, the same order Initialize uses.
        _checkViewer.SetValue(detail)
    End Sub

    ' 室内接続情報(接続計画情報)を更新
    Private Sub RefreshConnectingInfo()
        ' Works like the failure path, except that the draw objects are rebuilt first, so the pipe
        ' rule check runs again on the new connection data.
        Me.InitializeDrawObject()
        ' The relay sheet is refilled after the draw objects are rebuilt.
        _relayViewer.SetValue()
        ' The check sheet is synced to the relay viewer's current value.
        Dim detail As Entity.OutdoorDetails = _relayViewer.GetValue()
        If (detail Is Nothing) Then
            ' Nothing from the relay viewer leaves the check sheet untouched.
            Return
        End If

        ' チェックシートの設定
        _checkViewer.ChangeSheetStyle()
        ' The check sheet is restyled and then filled, as in the other reload paths.
        _checkViewer.SetValue(detail)
    End Sub
#End Region

    ''' <summary>
    ''' No backing field exists. The saved state is the inverse of the save button's Enabled state,
    ''' so whatever enables that button also marks the data unsaved.
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean 
        Get
            ' A freshly built window reports whatever Enabled state the designer gave the save
            ' button.
            Return (Not Me.SaveToolStripButton.Enabled)
        End Get
        Set(Value As Boolean)
            ' An unchanged value returns early, so PropertyChanged is raised only on a real
            ' transition.
            If (Me.IsSaved = Value) Then
                Return
            End If

            ' The toolbar button and the File menu item are kept in step.
            Me.SaveToolStripButton.Enabled = (Not Value)
            Me.FileSaveToolStripMenuItem.Enabled = (Not Value)
            ' The lambda names the property for the change notification.
            Me.OnPropertyChanged(Function() Me.IsSaved)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, which is the wizard mode with every control visible.
    ''' </summary>
    Private _simpleMode As Boolean = False
    ''' <summary>
    ''' Browsable(False) keeps the property out of the designer's property grid. Callers set it in
    ''' code before Initialize reads it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property SimpleMode() As Boolean
        Get
            Return Me._simpleMode
        End Get
        Set(ByVal value As Boolean)
            Me._simpleMode = value
        End Set
    End Property
End Class
