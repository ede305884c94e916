' Handles the toolbar, grid and drag-and-drop events of a wizard page that links indoor units to
' outdoor units across three sheets: outdoor units, indoor units connected to the active outdoor
' unit, and indoor units still selectable. Outdoor-list edits go through _outdoorListEditor, after
' which StoreState records the new state and IsSaved is cleared. Indoor rows move between the
' connected and selectable sheets through SetChildIndoorItem, reached from AddButton/DeleteButton
' or from a drop, with all three sheets frozen by BeginUpdate and refitted and released in
' Finally. Undo and redo go through _solver, and Restored rebuilds the sheets with Initializing
' set so the cell handlers stay quiet.
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.Components
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports Midarel.St.Properties
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control

#Region "UnitConnectionWindow"

''' <summary>連結内機選択画面</summary>
Partial Public Class UnitConnectionWindow
    Inherits WizardWindow

#Region "WindowsフォームデザイナーからIDEにより操作されるフィールド及びプロパティ"

#End Region

#Region "フィールド"

#End Region

#Region "イベントハンドラ"

    ''' <summary>処理そっちのけで機種選択メニューのオーナーアイテムの選択を解除しちまえ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks>
    ''' 初回は当メソッドはデザイナにより派生クラスから呼ばれます。
    ''' 選択された先:t:ToolStripMenuItemのオーナーを調べて選択解除してやります。
    ''' つまり全て:t:ToolStripMenuItemの中から1つだけ外機選択数分の外機機種を
    ''' 選択状態にさせます。
    ''' </remarks>
    Protected Sub DropDownToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Works as a radio group: the clicked item becomes checked and every other
        ' ToolStripMenuItem under the same split button is unchecked, while separators and other
        ' non-menu items are skipped by the TypeOf test.
        Try
            Dim item = DirectCast(sender, ToolStripMenuItem)
            ' DirectCast throws if the clicked item's owner is not a ToolStripSplitButton, and
            ' that exception is shown by the Catch rather than passed to the caller.
            Dim button = DirectCast(item.OwnerItem, ToolStripSplitButton)
            For Each opt As ToolStripItem In button.DropDownItems
                If TypeOf opt Is ToolStripMenuItem Then
                    Dim castItem = DirectCast(opt, ToolStripMenuItem)
                    ' This is a reference comparison. Clicking the second of three items leaves
                    ' only the second checked, whatever was checked before.
                    castItem.Checked = item Is castItem
                End If
            Next opt
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機新規作成ボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub CreateToolStripButton_Click(sender As Object, e As EventArgs) Handles CreateToolStripButton.Click
        Try
            ' Check runs before the dialog opens. If it throws, no dialog appears and the Catch
            ' shows the exception.
            Check()
            ' The dialog gets all three list editors so it works on the same data the sheets show.
            ' The Using block disposes it once ShowDialog returns.
            Using dialog As New OutdoorUnitDialog(_outdoorListEditor, _connectedListEditor, _selectableListEditor, EditMode.Create)
                dialog.Parameter = Parameter
                dialog.ShowDialog(Me)
            End Using
            ' Runs after the dialog closes, whatever its result, so the enabled state reflects any
            ' change the dialog made.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機編集ボタン/メニュー押下ハンドラ(入力チェック有り)</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub EditToolStripButton_Click(sender As Object, e As EventArgs) Handles EditToolStripButton.Click
        Try
            ' Same input check as the create path, so an invalid outdoor row cannot be opened for
            ' editing from the toolbar.
            Check()
            Using dialog As New OutdoorUnitDialog(_outdoorListEditor, _connectedListEditor, _selectableListEditor, EditMode.Edit)
                dialog.Parameter = Parameter
                dialog.ShowDialog(Me)
            End Using
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機複写ボタン/メニュー押下ハンドラ (入力チェック無し)</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub CopyToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyToolStripButton.Click
        Try
            ' The count is checked before copying, so a copy that would pass the list limit raises
            ' IntegrityViolationException and nothing is copied. No Check runs here, unlike create
            ' and edit.
            _outdoorListEditor.CheckCopyCount(1)
            _outdoorListEditor.Copy(1)
            ' StoreState follows each successful list change so the change becomes an undo step,
            ' and clearing IsSaved then marks the page as changed.
            StoreState()
            IsSaved = False
        Catch ex As IntegrityViolationException ' 一覧上限チェック
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>連結内機複写ボタン/メニュー押下ハンドラ (入力チェック無し)</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub MultiCopyToolStripButton_Click(sender As Object, e As EventArgs) Handles MultiCopyToolStripButton.Click
        Try
            Using dialog As New UnitCopyDialog()
                ' Cancel or closing returns early. This is still inside Using, so the dialog is
                ' disposed.
                If dialog.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If
                ' dialog.Value is the number of copies. For example, 3 is checked against the
                ' limit as a whole before any copy is made.
                _outdoorListEditor.CheckCopyCount(dialog.Value)
                _outdoorListEditor.Copy(dialog.Value)
                StoreState()
                IsSaved = False
            End Using
        Catch ex As IntegrityViolationException ' 一覧上限チェック
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機削除ボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub DeleteToolStripButton_Click(sender As Object, e As EventArgs) Handles DeleteToolStripButton.Click
        Try
            ' Deletion goes ahead only on an explicit Yes. No, or closing the box, leaves the list
            ' untouched.
            If MessageManager.Show(602, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Return
            End If

            _outdoorListEditor.Remove()
            ' The indoor sheets are rebuilt after removal so they match the remaining outdoor
            ' list.
            SetIndoorLists()
            StoreState()
            IsSaved = False
            ' Among these toolbar actions, only deletion sets IsRefresh.
            IsRefresh = True
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機上移動ボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub UpToolStripButton_Click(sender As Object, e As EventArgs) Handles UpToolStripButton.Click
        Try
            ' Reordering is recorded with StoreState like any other edit, so it can be undone.
            _outdoorListEditor.Up()
            StoreState()
            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機下移動ボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub DownToolStripButton_Click(sender As Object, e As EventArgs) Handles DownToolStripButton.Click
        Try
            _outdoorListEditor.Down()
            StoreState()
            IsSaved = False
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>元に戻すボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks>処理は _solver.Undo()</remarks>
    Private Sub UndoToolStripButton_Click(sender As Object, e As EventArgs) Handles UndoToolStripButton.Click
        Try
            ' Only _solver is called here. No sheet or button update is made directly by this
            ' handler.
            _solver.Undo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>やり直すボタン/メニュー押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks>処理は _solver.Redo()</remarks>
    Private Sub RedoToolStripButton_Click(sender As Object, e As EventArgs) Handles RedoToolStripButton.Click
        Try
            _solver.Redo()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ' - OutdoorSheet ----------------------------------------------------

    ''' <summary>外機シートタップハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub OutdoorSheet_Click(sender As Object, e As EventArgs) Handles OutdoorSheet.Click
        Try
            ' A plain click can change the selected outdoor row, so the enabled state is
            ' recomputed.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機シートダブルクリックハンドラ</summary>
    Private Sub OutdoorSheet_CellDoubleClick(sender As Object, e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles OutdoorSheet.CellDoubleClick
        Try
            ' Opens the same edit dialog as the edit button but without running Check first.
            Using dialog As New OutdoorUnitDialog(_outdoorListEditor, _connectedListEditor, _selectableListEditor, EditMode.Edit)
                dialog.Parameter = Parameter
                dialog.ShowDialog(Me)
            End Using
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機シートの選択範囲変更ハンドラ</summary>
    Private Sub OutdoorSheet_SelectionSizeChanged(sender As Object, e As GrapeCity.Win.ElTabelle.SelectionSizeChangedEventArgs) Handles OutdoorSheet.SelectionSizeChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機シートのEnteredCellイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub OutdoorSheet_EnteredCell(sender As Object, e As EventArgs) Handles OutdoorSheet.EnteredCell
        Try
            ' Ignored while Initializing, which Restored sets, so rebuilding the sheets does not
            ' trigger a reload of the indoor lists.
            If Initializing Then Return

            ' The row ID in column 0 of the active row identifies the outdoor unit. The same ID is
            ' passed as CurrentOutdoorNo to the indoor dialogs.
            Dim activeRowId As Integer = OutdoorSheet.GetActiveRowID(0)
            ' _lastOutdoorRowId is Nothing until the first entry, so the first cell entered always
            ' loads. After that, moving between cells of one row, for example from column 1 to
            ' column 2 of row ID 5, does not reload.
            If _lastOutdoorRowId.HasValue AndAlso activeRowId = _lastOutdoorRowId.Value Then Return

            ' 選択外機番号が変わった時だけ対象室内機を読み込みしてやる
            _lastOutdoorRowId = activeRowId
            ' The remembered ID is updated before loading, so an exception inside
            ' SetConnectedIndoorLists does not cause a retry on the same row.
            SetConnectedIndoorLists()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>外機シートのLeaveCellイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub OutdoorSheet_LeaveCell(sender As Object, e As GrapeCity.Win.ElTabelle.LeaveCellEventArgs) Handles OutdoorSheet.LeaveCell
        Try
            ' Skipped during initialization and while the window is hidden, so leaving a cell
            ' while the page is being set up or hidden raises no input check.
            If Me.Initializing OrElse Not Visible Then Return

            ' 外機入力チェック
            Check()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ' - ConnectedSheet --------------------------------------------------

    ''' <summary>接続内機シートのドラッグ&ドロップ開始イベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ConnectedSheet_MouseDown(sender As Object, e As MouseEventArgs) Handles ConnectedSheet.MouseDown
        Try

            ' 左クリック以外(右クリック：メニュー　、中央：マウスホイール)ならスルー
            If e.Button <> Windows.Forms.MouseButtons.Left Then Return

            ' 接続内機リストのドラッグ&ドロップ範囲以外ならスルー
            ' ※他のセル等をドラッグ&ドロップすると、親がExcel等である場合強制終了する
            Dim area = ConnectedSheet.HitTest(e.Location, New GrapeCity.Win.ElTabelle.Range())
            If Not ConnectedSheet.DragDropStartArea.Contains(area) Then Return

            ' 接続内機設定シートのドラッグ&ドロップ開始
            Dim startText As String = String.Format("{0}:{1}:{2}", "CONNECT", ConnectedSheet.GetSelectedTopRow, ConnectedSheet.GetSelectedBottomRow)
            ' The payload has the form CONNECT:top:bottom, for example CONNECT:2:4 when rows 2 to
            ' 4 are selected. The prefix lets each drop handler recognise drags from its own
            ' sheet. Copy is the only effect offered.
            ConnectedSheet.DoDragDrop(startText, DragDropEffects.Copy)

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>接続内機シートのドラッグエンターハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ConnectedSheet_DragEnter(sender As Object, e As DragEventArgs) Handles ConnectedSheet.DragEnter

        Try

            ' 文字列以外(マウスカーソル行以外のセル)だったら、ドロップ不可にする
            If Not e.Data.GetDataPresent(DataFormats.Text) Then Return

            ' Copy matches the effect offered by DoDragDrop. Leaving Effect at its initial value
            ' rejects the drop.
            e.Effect = DragDropEffects.Copy

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>接続内機シートのドラッグドロップハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ConnectedSheet_DragDrop(sender As Object, e As DragEventArgs) Handles ConnectedSheet.DragDrop

        Try

            ' A drop is honoured only while AddButton is enabled, so dragging obeys the same
            ' enable rule as the button.
            If AddButton.Enabled = False Then
                Return
            End If

            ' 文字列以外(マウスカーソル行以外のセル)だったら、処理終了
            If Split(CStr(e.Data.GetData(DataFormats.Text)), ":")(0) = "CONNECT" Then
                ' A payload beginning with CONNECT came from this sheet itself, so dropping it
                ' back here does nothing. Any other text, such as SELECT:1:3 from the selectable
                ' sheet, goes on to the checks.
                Return
            End If

            ' 選択可能内機シートの行数チェック
            ' データ未選択はここでチェック
            CheckSupportSelectModel(SelectableSheet)

            ' 室温・運転範囲一致チェック
            CheckTemperatureOperationRange(SelectableSheet)

            ' 室内機連結可否チェック
            CheckDxIFRAConnect(SelectableSheet)

            ' The three checks run before BeginUpdate. Any check failure goes to its Catch, and
            ' the Finally still refits and ends updates on all three sheets.
            OutdoorSheet.BeginUpdate()
            ConnectedSheet.BeginUpdate()
            SelectableSheet.BeginUpdate()


            ' 接続内機へ移す
            SetChildIndoorItem(SelectableSheet, ConnectedSheet, True)

        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As InadequateInputException  ' 連結元なし
            ' InadequateInputException carries its own MessageID, which is shown with an
            ' exclamation icon.
            MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' Autofit goes through each editor's AbstractSheets cast and runs whether the move
            ' succeeded or failed, before EndUpdate releases the sheets.
            CType(_outdoorListEditor, AbstractSheets).Autofit()
            CType(_connectedListEditor, AbstractSheets).Autofit()
            CType(_selectableListEditor, AbstractSheets).Autofit()

            OutdoorSheet.EndUpdate()
            ConnectedSheet.EndUpdate()
            SelectableSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>連結先:ものすげぇ時間のかかる室内機連結プロセス</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ConnectedSheet_CellDoubleClick(sender As Object, e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles ConnectedSheet.CellDoubleClick

        Try
            ' This dialog gets all three editors. The selectable sheet's double-click passes only
            ' the outdoor and selectable ones.
            Using dialog As New IndoorUnitDialog(_outdoorListEditor, _connectedListEditor, _selectableListEditor)
                dialog.Parameter = Parameter
                dialog.Mode = EditMode.Edit
                ' The active outdoor row ID is passed as CurrentOutdoorNo, the same value
                ' EnteredCell uses to load the connected list.
                dialog.CurrentOutdoorNo = OutdoorSheet.GetActiveRowID(0)
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ' - SelectableSheet -------------------------------------------------

    ''' <summary>選択内機シートのEnteredCellイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_EnteredCell(sender As Object, e As EventArgs) Handles SelectableSheet.EnteredCell
        Try
            ' Every selection-related event on the selectable sheet only recomputes the enabled
            ' state, so enabled controls follow the current selection whichever event reports it.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのクリックイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_Click(sender As Object, e As EventArgs) Handles SelectableSheet.Click
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのCellClickイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_CellClick(sender As Object, e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles SelectableSheet.CellClick
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのBlockSelectedイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_BlockSelected(sender As Object, e As GrapeCity.Win.ElTabelle.BlockSelectedEventArgs) Handles SelectableSheet.BlockSelected
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのSelectionSizeChangedイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_SelectionSizeChanged(sender As Object, e As GrapeCity.Win.ElTabelle.SelectionSizeChangedEventArgs) Handles SelectableSheet.SelectionSizeChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub


    ''' <summary>選択内機シートのドラッグ&ドロップ開始イベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_MouseDown(sender As Object, e As MouseEventArgs) Handles SelectableSheet.MouseDown

        Try

            ' 左クリック以外(右クリック：メニュー　、中央：マウスホイール)ならスルー
            If e.Button <> Windows.Forms.MouseButtons.Left Then Return

            ' 内機用一覧のドラッグ&ドロップ範囲以外ならスルー
            ' ※他のセル等をドラッグ&ドロップすると、親がExcel等である場合強制終了する
            Dim area = SelectableSheet.HitTest(e.Location, New GrapeCity.Win.ElTabelle.Range())
            ' Same guard as the connected sheet: only a left-button press inside DragDropStartArea
            ' starts a drag.
            If Not SelectableSheet.DragDropStartArea.Contains(area) Then Return

            '内機用一覧シートのドラッグ&ドロップ開始
            Dim startText As String = String.Format("{0}:{1}:{2}", "SELECT", SelectableSheet.GetSelectedTopRow, SelectableSheet.GetSelectedBottomRow)

            ' The payload has the form SELECT:top:bottom, for example SELECT:0:0 for a single
            ' first row. The SELECT prefix lets this sheet's own drop handler ignore drags that
            ' started here.
            SelectableSheet.DoDragDrop(startText, DragDropEffects.Copy)

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのドラッグ&ドロップエンターイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_DragEnter(sender As Object, e As DragEventArgs) Handles SelectableSheet.DragEnter

        Try
            ' 文字列以外(マウスカーソル行以外のセル)だったら、ドロップ不可にする
            If Not e.Data.GetDataPresent(DataFormats.Text) Then Return

            ' Accepts any text data as a Copy drop. The payload is inspected only in DragDrop.
            e.Effect = DragDropEffects.Copy

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>選択内機シートのドラッグ&ドロップハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_DragDrop(sender As Object, e As DragEventArgs) Handles SelectableSheet.DragDrop

        Try

            ' A drop here counts as a delete only while DeleteButton is enabled, matching the
            ' button's own rule.
            If DeleteButton.Enabled = False Then
                Return
            End If

            ' 文字列以外(マウスカーソル行以外のセル)だったら、処理終了
            If Split(CStr(e.Data.GetData(DataFormats.Text)), ":")(0) = "SELECT" Then
                ' A payload beginning with SELECT was dragged from this sheet, so dropping it back
                ' does nothing.
                Return
            End If


            ' Confirmation is asked before any sheet is frozen. Declining returns, and the Finally
            ' still runs Autofit and EndUpdate.
            If Not ConfirmDelete() Then
                Return
            End If

            ' The sheets are frozen so the row move between the two indoor sheets redraws once,
            ' when EndUpdate runs in Finally.
            OutdoorSheet.BeginUpdate()
            ConnectedSheet.BeginUpdate()
            SelectableSheet.BeginUpdate()


            '接続内機シートから選択可能内機シートへ行を移す
            SetChildIndoorItem(ConnectedSheet, SelectableSheet, False)

        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As ExceedPowerException
            ' ExceedPowerException gets its own message handler here.
            ShowExceedHorsepowerException(ex)
        Catch ex As InadequateInputException
            MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' Runs on every exit path, so column widths are refitted after success, failure or
            ' early return.
            CType(_outdoorListEditor, AbstractSheets).Autofit()
            CType(_connectedListEditor, AbstractSheets).Autofit()
            CType(_selectableListEditor, AbstractSheets).Autofit()

            OutdoorSheet.EndUpdate()
            ConnectedSheet.EndUpdate()
            SelectableSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>選択内機シートのダブクリックイベントハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SelectableSheet_CellDoubleClick(sender As Object, e As GrapeCity.Win.ElTabelle.ClickEventArgs) Handles SelectableSheet.CellDoubleClick

        Try
            ' Only the outdoor and selectable editors are passed to this dialog.
            Using dialog As New IndoorUnitDialog(_outdoorListEditor, _selectableListEditor)
                dialog.Parameter = Parameter
                dialog.Mode = EditMode.Edit
                ' CurrentOutdoorNo is still the active outdoor row ID, even though the row being
                ' edited is on the selectable sheet.
                dialog.CurrentOutdoorNo = OutdoorSheet.GetActiveRowID(0)
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ' - AddButton/DeleteButton ------------------------------------------

    ''' <summary>連結ボタン押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        ' Follows the same sequence as a drop onto the connected sheet: three checks on
        ' SelectableSheet, then SetChildIndoorItem with True to move rows toward the connected
        ' sheet.
        Try

            ' 選択可能内機シートの行数チェック
            ' データ未選択はここでチェック
            CheckSupportSelectModel(SelectableSheet)

            ' 室温・運転範囲一致チェック
            CheckTemperatureOperationRange(SelectableSheet)

            ' 室内機連結可否チェック
            CheckDxIFRAConnect(SelectableSheet)

            ' Freezing happens only after all checks pass, so a rejected add leaves the sheets as
            ' they were.
            OutdoorSheet.BeginUpdate()
            ConnectedSheet.BeginUpdate()
            SelectableSheet.BeginUpdate()


            ' 接続内機へ移す
            SetChildIndoorItem(SelectableSheet, ConnectedSheet, True)

        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As ExceedPowerException
            ' A horsepower excess from the added units is shown by its own handler before the
            ' broader ApplicationException catch is reached.
            ShowExceedHorsepowerException(ex)
        Catch ex As InadequateInputException  ' 連結元なし
            MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' Same cleanup as the drop handlers, run whether the add succeeded, failed a check or
            ' threw.
            CType(_outdoorListEditor, AbstractSheets).Autofit()
            CType(_connectedListEditor, AbstractSheets).Autofit()
            CType(_selectableListEditor, AbstractSheets).Autofit()

            OutdoorSheet.EndUpdate()
            ConnectedSheet.EndUpdate()
            SelectableSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>削除ボタン押下ハンドラ</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        ' Only the confirmation guards removal, with no input checks. SetChildIndoorItem is then
        ' called with False for the reverse direction.
        Try
            If Not ConfirmDelete() Then
                Return
            End If

            ' Freezing starts only after a Yes, so a declined delete returns before any sheet is
            ' frozen.
            OutdoorSheet.BeginUpdate()
            ConnectedSheet.BeginUpdate()
            SelectableSheet.BeginUpdate()

            '接続内機シートから選択可能内機シートへ行を移す
            SetChildIndoorItem(ConnectedSheet, SelectableSheet, False)

        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As InadequateInputException  ' 連結元なし
            MessageManager.Show(ex.MessageID, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' Cleanup matches the add path, so both directions leave the three sheets refitted and
            ' released.
            CType(_outdoorListEditor, AbstractSheets).Autofit()
            CType(_connectedListEditor, AbstractSheets).Autofit()
            CType(_selectableListEditor, AbstractSheets).Autofit()

            OutdoorSheet.EndUpdate()
            ConnectedSheet.EndUpdate()
            SelectableSheet.EndUpdate()
        End Try
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>保存された時の処理</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub Stored(sender As Object, e As EventArgs)
        Try
            ' After a save, only the enabled state is recomputed. No sheet data is reloaded.
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>状態が復元された時の処理</summary>
    ''' <param name="sender">イベントソース</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub Restored(sender As Object, e As Memento.RestoredEventArgs)
        Try
            ' Initializing is set first so the EnteredCell and LeaveCell handlers ignore the cell
            ' changes the rebuild causes. Finally clears it even on failure.
            Initializing = True
            ' All three sheets stay frozen while values and selections are reapplied, so they
            ' redraw once.
            OutdoorSheet.BeginUpdate()
            ConnectedSheet.BeginUpdate()
            SelectableSheet.BeginUpdate()

            ' The order is: outdoor values, then the indoor lists, then the saved selections, so
            ' the selections are applied to rows that already exist.
            _outdoorListEditor.SetValue()
            SetIndoorLists()

            ' TryCast gives Nothing for any other state type. In that case the selections stay as
            ' the rebuild left them.
            Dim state = TryCast(e.State, Memento.ViewState)
            If state IsNot Nothing Then
                OutdoorSheet.SetSelectedRowIndexes(state.SelectedOutdoors)
                ConnectedSheet.SetSelectedRowIndexes(state.SelectedConnected)
                SelectableSheet.SetSelectedRowIndexes(state.SelectedSelectable)
            End If

            ' The temperature spinners are reloaded from the restored settings so they match the
            ' rebuilt sheets.
            CoolNumericUpDown.Value = Parameter.Settings.SystemSetting.CoolingTemperature.Value
            HeatNumericUpDown.Value = Parameter.Settings.SystemSetting.HeatingTemperature.Value

            ' A restored state counts as unsaved, and the enabled state is then recomputed for the
            ' new selection.
            IsSaved = False
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        Finally
            ' EndUpdate runs in the reverse order of BeginUpdate.
            SelectableSheet.EndUpdate()
            ConnectedSheet.EndUpdate()
            OutdoorSheet.EndUpdate()
            Initializing = False
        End Try
    End Sub

    ''' <summary>連結済対象内機に対する外機容量チェック</summary>
    ''' <param name="unitNo">外機No.</param>
    ''' <param name="indoorNo">対象内機No.</param>
    ''' <param name="isAdd">追加フラグ</param>
    ''' <returns>All true</returns>
    Private Function CheckOutdoorCapacity(unitNo As Integer, indoorNo As IEnumerable(Of Integer), isAdd As Boolean) As Boolean
        ' Returns False without checking when no setting exists for unitNo.
        Dim outdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(unitNo)
        If outdoorSetting Is Nothing Then Return False

        ' CapacityNo is saved here and written back in Finally, so any change the checker makes to
        ' it during the check is undone, even if Check throws.
        Dim backup = outdoorSetting.CapacityNo
        Try
            Dim checker As New OutdoorRequestChecker(Parameter.Settings, Parameter.Equipment, MessageManager)
            ' indoorNo and isAdd are handed to the checker unchanged, and its result is returned
            ' as is.
            Return checker.Check(outdoorSetting, indoorNo, isAdd)
        Finally
            outdoorSetting.CapacityNo = backup
        End Try
    End Function

#End Region

End Class

#End Region
