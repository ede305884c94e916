' Handles the main window's menu, toolbar and form events: closing confirmation, import and export
' of settings files, submittal document transfer, language and model switching, and opening the
' editing windows for the selected history row. Most handlers share one Parameter object; they set
' or clear Parameter.Settings and call ChangeModelData before opening a dialog, so that the dialog
' sees the model data it needs. Several menu items call PerformClick on a toolbar button, so the
' menu and the toolbar run the same handler. Errors are usually caught and shown in the window
' instead of being thrown further. Where a handler sets a wait cursor, a Finally block puts the
' default cursor back, and this also happens on an early Exit Sub.
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Util
Imports System.Linq

Partial Public Class MainWindow
    Inherits BaseWindow

#Region "イベント"

#Region "フォームイベント(Handles系)"
    ''' <summary>
    ''' フォームクロージング処理を行う
    ''' </summary>
    Private Sub MainWindow_FormClosing( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing
        ' Only CloseReason.WindowsShutDown skips the prompt. A user close or any other close
        ' reason still reaches the confirmation below.
        Try
            '閉じる原因がWindows終了である場合は処理終了
            If e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
            ' The close is cancelled only when the user answers Cancel to confirmation message 2.
            ' OK lets the form close.
            e.Cancel = (Me.ShowProjectConfirmMessage(2, MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel)
        Catch ex As Exception
            ' If the prompt itself fails, the error is shown and the close is cancelled, so a
            ' failure never closes the window without the user agreeing.
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub


    ''' <summary>
    ''' フォームクローズド処理を行う
    ''' </summary>
    Private Sub MainWindow_FormClosed( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles Me.FormClosed
        Try
            ' Column widths are saved after the form has already closed. A failure is only shown;
            ' nothing else depends on it succeeding.
            Call SaveColumnWidth()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' ウィンドウが表示された際に更新する
    ''' </summary>
    Private Sub MainWindow_RefreshBack( _
       ByVal sender As System.Object, _
       ByVal e As Midarel.St.UI.Forms.Control.RefreshBackEventArgs) _
        Handles Me.RefreshBack
        ' Puts changes from another window back into the sheet. It finds the history entity by the
        ' Guid in the event args, re-reads its settings file, and then updates the matching sheet
        ' row or appends a new row.
        Try
            'プロジェクトシートエディタを取得
            Dim sheetEditor As New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter)

            'GUIDから曜定履歴エンティティを取得
            Dim entity As Midarel.St.Entity.HistoryEntity = Me.Parameter.Project.HistoryCollection.GetEntity(e.Guid)
            ' If no history in the project has this Guid, nothing on the sheet is touched and the
            ' clean-up steps below are skipped.
            If entity Is Nothing Then Exit Sub

            'ドキュメントから設定を取得
            Dim doc As Midarel.Entity.Settings = _
            New Midarel.St.Manager.SettingManager().Read(entity.FilePath)

            'プロジェクトシート上から曜定履歴エンティティに該当するGUIDを検索して存在した場合は更新を行う
            Dim found As Boolean = False
            ' Rows are matched by reference (Is), not by value. A row counts only when its cell
            ' holds the same entity object that is in the project's HistoryCollection.
            For i As Integer = 0 To ProjectSheet.MaxRows - 1
                If sheetEditor.GetValue(i) Is entity Then
                    ' This is the first match only. The row is refreshed from the file just read,
                    ' then the configuration parameter is updated, and the loop stops, so a later
                    ' duplicate row would stay as it is.
                    Me.UpdateHistory(i, doc)
                    Me.UpdateParameter()
                    found = True
                    Exit For
                End If
            Next

            '存在しない場合は末尾に追加する
            If Not found Then sheetEditor.Add(entity)

            'リフレッシュ後の処理
            Me.IsChanged = False
            ' The rest runs whether the row was updated or appended. The sheet is marked
            ' unchanged, optional columns are hidden again, and the controls are re-enabled to
            ' match.
            sheetEditor.HiddenColumns()
            Me.ChangeControlEnabled()
            ' The Settings loaded for the closed window are dropped, so the main window again
            ' works with no settings selected.
            Me.Parameter.Settings = Nothing
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    '''  選択したプロジェクトをインポートする
    ''' </summary>
    Private Sub FileImportSelectProjectToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles FileImportSelectProjectToolStripMenuItem.Click
        ' A single .sfc file is imported after confirmation message 11. Success message 21 appears
        ' only if the user did not cancel and no exception occurred.
        Try
            'インポートするかの確認を行う
            If Me.MessageManager.Show(11, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            ' If the file dialog is cancelled, Exit Sub still runs the Finally below, so the
            ' cursor is reset and no success message is shown.
            Using dialog As New OpenFileDialog
                dialog.Filter = "Setting files (*.sfc)|*.sfc"
                dialog.DefaultExt = "sfc"
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                'マウスカーソルをWait状態にする
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                'インポートする
                Me.ImportSetting(dialog.FileName)

                'フォームコントロールの状態を更新
                Me.ChangeControlEnabled()

                '構成パラメータを更新
                Me.UpdateParameter()
            End Using

            'インポートに成功した旨表示する
            Call MessageManager.Show(21, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Any failure while importing is shown here. The control state and parameter updates
            ' inside the Using are skipped if ImportSetting throws.
            Me.ShowException(ex)
        Finally
            'マウスカーソルをデフォルトに
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    '''  一つのフォルダにあるすべてのプロジェクトをインポートする
    ''' </summary>
    Private Sub FileImportAllProjectToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles FileImportAllProjectToolStripMenuItem.Click
        ' All .sfc files directly inside one chosen folder are collected and passed together to
        ' ExecuteImportSetting.
        Try
            'インポートするかの確認を行う
            If Me.MessageManager.Show(11, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            'インポートするファイルの一覧
            Dim targets As New List(Of String)
            ' The folder dialog comes from a factory keyed by the culture name. Disposing it
            ' through Using frees it before the import starts.
            Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(Me.CultureEntity.Name)
                ' GetFiles with no SearchOption searches only the top directory, so subfolders are
                ' not imported. Cancelling the dialog leaves the method with nothing imported.
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                'インポートするファイル一覧の取得
                targets.AddRange(Directory.GetFiles(dialog.SelectedPath, "*.sfc"))
            End Using

            'もしファイルが無い場合は例外
            If targets.Count = 0 Then Throw New System.ApplicationException(Me.MessageManager.GetMessage(12))

            'インポートする
            Me.ExecuteImportSetting(targets)
        Catch ex As ApplicationException
            ' This Catch must stay above the general Exception clause. VB uses the first clause
            ' that matches, so the "no files" error from message 12 gets the application-message
            ' display and not the generic exception display.
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    '''  選択したプロジェクトをエクスポートする
    ''' </summary>
    Private Sub FileExportSelectProjectToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles FileExportSelectProjectToolStripMenuItem.Click
        ' The selected row's history is exported to one .sfc file. The default file name is the
        ' entity's PropertyName with invalid path characters replaced.
        Try
            'エクスポートするかの確認を行う
            If Me.MessageManager.Show(14, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            'シートから曜定履歴エンティティを取得
            Dim entity As Midarel.St.Entity.HistoryEntity = _
            New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter).GetValue()

            ' The row that ExportSetting receives is ProjectSheet.ActivePosition.Row. It is not
            ' re-checked against the entity read above, so both must refer to the same selection.
            Using dialog As New SaveFileDialog
                dialog.Filter = "Setting files (*.sfc)|*.sfc"
                dialog.DefaultExt = "sfc"
                dialog.FileName = Midarel.St.Util.PathUtils.ReplaseInvalidChars(entity.PropertyName) & ".sfc"
                ' Cancelling here runs the Finally only. No success or failure message appears.
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                'マウスカーソルをWait状態にする
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                'エクスポート
                Me.ExportSetting(dialog.FileName, Me.ProjectSheet.ActivePosition.Row)
            End Using

            'エクスポートに成功した旨表示する
            Me.MessageManager.Show(9, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Every exception, including a failure to read the entity, is reported as the fixed
            ' message 10 without its details.
            Me.MessageManager.Show(10, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            'マウスカーソルをデフォルトに
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    '''  一つのフォルダにあるすべてのプロジェクトをエクスポートする
    ''' </summary>
    Private Sub FileExportAllProjectToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles FileExportAllProjectToolStripMenuItem.Click
        ' Every sheet row from 0 to MaxRows - 1 is exported into one chosen folder, with
        ' CreateExportPath building each file path from the folder and the row index.
        Try
            'エクスポートするかの確認を行う
            If Me.MessageManager.Show(8, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            'エクスポートするファイルの一覧を取得
            Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(Me.CultureEntity.Name)
                ' Cancelling the folder choice leaves before the wait cursor is set. The Finally
                ' still resets the cursor.
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                'マウスカーソルをWait状態にする
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                'エクスポート先のファイルPath
                Dim exportPath As String

                'シートから一行ずつ選択し、その曜定をエクスポートする
                For i As Int32 = 0 To Me.ProjectSheet.MaxRows - 1
                    ' The rows are processed in order. An exception in one row ends the loop there
                    ' and shows message 10. Files already written for earlier rows are not removed
                    ' here.
                    exportPath = Me.CreateExportPath(dialog.SelectedPath, i)
                    Me.ExportSetting(exportPath, i)
                Next i
            End Using

            'エクスポートに成功した旨表示する
            Me.MessageManager.Show(9, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' As in the single export, any error is reduced to message 10. Success message 9
            ' appears only when all rows finished.
            Me.MessageManager.Show(10, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            'マウスカーソルをデフォルトに
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' 終了処理を行う
    ''' </summary>
    Private Sub FileExitToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles FileExitToolStripMenuItem.Click
        ' Close raises FormClosing, so exiting from the menu goes through the same OK/Cancel
        ' confirmation as closing the window.
        Try
            Me.Close()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' [戻る]メニューのClick処理を行う
    ''' </summary>
    Private Sub OperationBackToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles OperationBackToolStripMenuItem.Click
        ' The menu item reuses the Back button's Click handler, so both follow one code path.
        Me.BackToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' [進む]メニューのClick処理を行う
    ''' </summary>
    Private Sub OperationNextToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles OperationNextToolStripMenuItem.Click
        ' Forwards to the Next button, whose handler opens the editing window for the selected
        ' row.
        Me.NextToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub OperationCreateProjectToolStripMenuItem_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles OperationCreateProjectToolStripMenuItem.Click
        ' Forwards to the Create button handler, which builds new Settings and opens ProjectDialog
        ' in create mode.
        Me.CreateToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub OperationEditProjectToolStripMenuItem_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles OperationEditProjectToolStripMenuItem.Click
        ' Forwards to the Edit button handler.
        Me.EditToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub OperationCopyProjectToolStripMenuItem_Click( _
      ByVal sender As System.Object, _
      ByVal e As System.EventArgs) _
      Handles OperationCopyProjectToolStripMenuItem.Click
        ' Forwards to the Copy button handler.
        Me.CopyToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub OperationDeleteProjectToolStripMenuItem_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles OperationDeleteProjectToolStripMenuItem.Click
        ' Forwards to the Delete button handler.
        Me.DeleteToolStripButton.PerformClick()
    End Sub


    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub ToolQuotationNewToolStripMenuItem_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles ToolQuotationNewToolStripMenuItem.Click
        ' Forwards to the new-quotation toolbar button handler.
        Me.QuotationNewToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Clickイベント処理を行う
    ''' </summary>
    Private Sub ToolDesignConditionToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolDesignConditionToolStripMenuItem.Click
        '曜定を一時的に退避
        Dim settings As Midarel.Entity.Settings = Me.Parameter.Settings
        ' The current history is saved together with the Settings, because both are cleared while
        ' the dialog runs and both are restored in Finally.
        Dim history As HistoryEntity = Me.CurrentHistory
        ' There is no Catch. An exception from the dialog passes to the caller, but only after
        ' Finally has restored Settings and CurrentHistory.
        Try
            '曜定を一時的に無効
            Me.Parameter.Settings = Nothing
            ' With no Settings and no history set, the design condition dialog works at project
            ' level and not on a selected setting.
            Me.CurrentHistory = Nothing

            '曜定を一時的に無効にした場合でも、モデルデータは判別できるようにする
            Me.ChangeModelData(Me.Parameter.Project.Frequency, Me.Parameter.Project.Customer)
            ' ChangeModelData above has already set the model data from the project's Frequency
            ' and Customer, so the dialog can still resolve models even though Settings is
            ' Nothing.
            Me.ShowDesignConditionDialog()
        Finally
            '曜定を元に戻す
            Me.Parameter.Settings = settings
            ' The restore runs on success, on cancel and on exception alike, so the main window
            ' keeps the selection it had before.
            Me.CurrentHistory = history
        End Try
    End Sub

    ''' <summary>
    ''' [設定]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSettingToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSettingToolStripMenuItem.Click
        '曜定を一時的に退避
        Dim settings As Midarel.Entity.Settings = Me.Parameter.Settings
        ' Same save, clear and restore pattern as the design condition handler, but only Settings
        ' is saved. An Exit Sub on cancel still reaches Finally.
        Try
            '曜定を一時的に無効
            Me.Parameter.Settings = Nothing
            '曜定を一時的に無効にした場合でも、モデルデータは判別できるようにする
            Me.ChangeModelData(Me.Parameter.Project.Frequency, Me.Parameter.Project.Customer)

            'ダイアログを開く
            If Me.ShowSettingDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            '任意項目の列を非表示にする
            Dim sheetEditor As New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
            ' Optional columns are hidden again only after OK, because the dialog may have changed
            ' which of them are in use.
            sheetEditor.HiddenColumns()
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            '曜定を元に戻す
            Me.Parameter.Settings = settings
        End Try
    End Sub


    ''' <summary>
    ''' [消費電力]と[温度]メニューの実行可能状態変更時処理を行う
    ''' </summary>
    Private Sub ToolSpcToolStripMenuItem_VisibleChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSpcToolStripMenuItem.VisibleChanged
        ' The separator is kept only while the SPC menu item is visible, so hiding that item does
        ' not leave a stray separator.
        Me.ToolToolStripSeparator2.Visible = Me.ToolSpcToolStripMenuItem.Visible
    End Sub

    ''' <summary>
    ''' [消費電力]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSpcSettingToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSpcSettingToolStripMenuItem.Click
        ' Settings is cleared and the model data is rebuilt from the project before the power
        ' consumption dialog opens. The dialog receives the shared Parameter object.
        Try
            '曜定を一時的に無効
            Me.Parameter.Settings = Nothing
            '曜定を一時的に無効にした場合でも、モデルデータは判別できるようにする
            Me.ChangeModelData(Me.Parameter.Project.Frequency, Me.Parameter.Project.Customer)

            'ダイアログをオープンする
            Using dialog As New PowerConsumptionDialog
                ' The dialog gets the same Parameter instance, not a separate one, so anything it
                ' sets on Parameter is seen by the main window.
                dialog.Parameter = Me.Parameter
                ' The result of the modal dialog is not used. The Using disposes the dialog when
                ' it closes.
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [温度のインポート]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSpcImportToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSpcImportToolStripMenuItem.Click
        ' Opens the temperature import dialog modally with the shared Parameter. No settings or
        ' model data are prepared first.
        Try
            ' Unlike the power consumption dialog, Parameter.Settings is left as it is here.
            Using dialog As New TemperatureImportDialog
                ' The dialog works directly on the main window's Parameter.
                dialog.Parameter = Me.Parameter
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [温度のエクスポート]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSpcExportToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSpcExportToolStripMenuItem.Click
        ' Opens the temperature export dialog modally with the shared Parameter.
        Try
            ' As with import, no model data change is made before opening.
            Using dialog As New TemperatureExportDialog
                ' The dialog works directly on the shared Parameter.
                dialog.Parameter = Me.Parameter
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' [Select Price List]メニューのClick処理を行う
    ''' </summary>
    Private Sub PriceListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolPriceListToolStripMenuItem.Click
        ' Failures from the model change or from opening the window are shown here.
        Try
            'ナビゲート先によって、開くモードレスダイアログが異なる
            '各種パーセンテージをラインナップマスタから取得するので、先にナビゲートする
            Me.ChangeModelData(Me.Parameter.Project.Frequency, Me.Parameter.Project.Customer)

            ' The navigator picks which PriceListWindow to create from the Parameter, so the
            ' ChangeModelData call above must come first. The window is shown modally and disposed
            ' by the Using.
            Using dialog As PriceListWindow = PriceListNavigator.GetWindow(Me.Parameter)
                dialog.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    '''  [Import Submittal Doc.]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSubmittalDocumentImportToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSubmittalDocumentImportToolStripMenuItem.Click
        '1. インポートの実行
        Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(Me.CultureEntity.Name)
            ' Nothing is imported when the folder choice is cancelled. This handler has no Try, so
            ' exceptions are not caught here.
            If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' A progress dialog drives the import. The importer, its event handlers and the start
            ' action are all set up before progress.ShowDialog, so no event is raised before a
            ' handler exists.
            Using progress As New ProgressDialog
                Dim importer As New Midarel.St.Submittal.SubmittalImporter
                ' The progress dialog is used as the importer's SynchronizingObject, the usual way
                ' for a component to raise its events on that control's thread. This lets the
                ' handlers below open dialogs.
                importer.SynchronizingObject = progress
                AddHandler importer.ProcessStateChanged, AddressOf progress.ProcessStateChanged
                ' For each duplicate set, the user picks in FileTaskDialog, and AllowReplacing is
                ' written back to args.Overwrite, which is the answer the importer receives
                ' through the event args.
                AddHandler importer.OverwriteConfirming, _
                    Sub(s As System.Object, args As Midarel.St.Submittal.OverwriteConfirmingEventArgs)
                        '重複するファイルがある場合は、上書きの確認を行う
                        Using dialogOverwriteConfirm As New FileTaskDialog
                            dialogOverwriteConfirm.SourceDirectory = args.SourceDirectory
                            dialogOverwriteConfirm.DestinationDirectory = args.DestinationDirectory
                            dialogOverwriteConfirm.SameNamesCount = args.SameNamesCount
                            dialogOverwriteConfirm.ShowDialog(Me)

                            '上書き可否の設定
                            args.Overwrite = dialogOverwriteConfirm.AllowReplacing
                        End Using
                    End Sub
                ' On completion, the success and failure results are shown in
                ' SubmittalResultDialog, with the operation marked as Import.
                AddHandler importer.SubmittalOperationCompleted, _
                    Sub(s As System.Object, args As Midarel.St.Submittal.SubmittalOperationCompletedEventArgs)
                        '実行終了時の処理
                        Using dialogResult As New SubmittalResultDialog With _
                            {.SubmittalOperation = Submittal.SubmittalOperation.Import, _
                            .Successes = args.Successes, _
                            .Failures = args.Failures}
                            ' Shown with the main window as owner.
                            dialogResult.ShowDialog(Me)
                        End Using
                    End Sub
                '2. インポートの実行(インポート終了後に成否を表示する)
                progress.ShowDialog(Me, _
                    Sub()
                        'インポートを実行する
                        importer.ImportAsync(dialog.SelectedPath)
                    End Sub)
            End Using
        End Using
    End Sub


    ''' <summary>
    '''  [Export Submittal Documents]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolSubmittalDocumentExportToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles ToolSubmittalDocumentExportToolStripMenuItem.Click
        '1. エクスポートの実行
        Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(Me.CultureEntity.Name)
            ' Mirrors the submittal import handler, but uses SubmittalExporter and ExportAsync.
            ' Cancelling the folder choice does nothing.
            If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' All handlers are attached before progress.ShowDialog starts the export through the
            ' action passed to it.
            Using progress As New ProgressDialog
                Dim exporter As New Midarel.St.Submittal.SubmittalExporter
                ' As in the import, the progress dialog serves as the event synchronizing object
                ' for the exporter.
                exporter.SynchronizingObject = progress
                AddHandler exporter.ProcessStateChanged, AddressOf progress.ProcessStateChanged
                ' The user's replace choice from FileTaskDialog is returned through
                ' args.Overwrite.
                AddHandler exporter.OverwriteConfirming, _
                    Sub(s As System.Object, args As Midarel.St.Submittal.OverwriteConfirmingEventArgs)
                        '重複するファイルがある場合は、上書きの確認を行う
                        Using dialogOverwriteConfirm As New FileTaskDialog
                            dialogOverwriteConfirm.SourceDirectory = args.SourceDirectory
                            dialogOverwriteConfirm.DestinationDirectory = args.DestinationDirectory
                            dialogOverwriteConfirm.SameNamesCount = args.SameNamesCount
                            dialogOverwriteConfirm.ShowDialog(Me)

                            '上書き可否の設定
                            args.Overwrite = dialogOverwriteConfirm.AllowReplacing
                        End Using
                    End Sub
                ' The result dialog is marked as an Export and lists args.Successes and
                ' args.Failures.
                AddHandler exporter.SubmittalOperationCompleted, _
                    Sub(s As System.Object, args As Midarel.St.Submittal.SubmittalOperationCompletedEventArgs)
                        '実行終了時の処理
                        Using dialogResult As New SubmittalResultDialog With _
                            {.SubmittalOperation = Submittal.SubmittalOperation.Export, _
                            .Successes = args.Successes, _
                            .Failures = args.Failures}
                            ' Shown with the main window as owner.
                            dialogResult.ShowDialog(Me)
                        End Using
                    End Sub
                '2. エクスポートの実行(エクスポート終了後に成否を表示する)
                progress.ShowDialog(Me, _
                    Sub()
                        'エクスポートを実行する
                        exporter.ExportAsync(dialog.SelectedPath)
                    End Sub)
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' [Change Selection Method]メニューのClick処理を行う
    ''' </summary>
    Private Sub ToolChangeSelectionMethodToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolChangeSelectionMethodToolStripMenuItem.Click
        ' Same forwarding as the other menu items, but wrapped so that an error from the button's
        ' handler is shown.
        Try
            ' Runs the change-selection-method button's Click handler.
            Me.ChangeSelectMethodToolStripButton.PerformClick()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' [周波数][機種]メニューのClick処理を行う
    ''' </summary>
    Private Sub ModelToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs)
        ' The sender must be a ToolStripMenuItem. DirectCast throws otherwise, and the Catch shows
        ' the error. The same item drives three steps in order: its check mark, the frequency,
        ' then the customer.
        Try
            'メニューのチェック状態を変更する
            Call Me.ChangeModelMenuItemChecked(DirectCast(sender, ToolStripMenuItem))
            '周波数を変更する
            Call Me.ChangeFrequency(DirectCast(sender, ToolStripMenuItem))
            'インドネシア機種の場合、お客様先を設定する
            Call Me.ChangeCustomer(DirectCast(sender, ToolStripMenuItem))
        Catch ex As Exception
            ' A failure in any step stops the steps after it.
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [言語]メニューのClick処理を行う
    ''' </summary>
    Private Sub LanguageToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs)
        ' Switches the UI language to the value stored in the clicked item's Tag.
        Try
            Dim item As ToolStripMenuItem = _
            DirectCast(sender, ToolStripMenuItem)

            ' Clicking the language that is already checked does nothing, so no resources are
            ' reloaded.
            If item.Checked Then Exit Sub

            ' Resources are reloaded only when the Tag differs from Project.Language. The language
            ' is stored first, so the three reloads that follow run with the new value. A Tag of
            ' Nothing makes ToString throw into the Catch.
            If Not item.Tag.ToString.Equals( _
                Me.Parameter.Project.Language) Then
                '言語を変更する
                Parameter.Project.Language = _
                item.Tag.ToString()

                'リソースの再読み込み
                MyBase.LoadResource()

                'オプションリソースの再読み込み
                OptionStrings.LoadResource()
                '温度リソースの再読み込み
                TemperatureStrings.LoadResource()
            End If


            '言語メニューのチェック状態を変更
            Me.ChangeLanguageMenuItemChecked(item)

        Catch ex As Exception
            ' If a reload fails, the check mark is not moved, but Project.Language may already
            ' hold the new value.
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [ヘルプ]-[コンテンツとインデックス]メニューのClick処理を行う
    ''' </summary>
    Private Sub HelpContentsIndexToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ' Opens help through the base window.
        MyBase.ShowHelp()
    End Sub

    ''' <summary>
    ''' [ヘルプ] - [バージョン情報]メニューのClick処理を行う
    ''' </summary>
    Private Sub HelpAboutToolStripMenuItem_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ' Shows the version dialog, then refreshes customers and the status bar only when it
        ' returns OK.
        Try
            '供給元情報を取得
            Dim vendorInformation As VendorInformation = _
            New Midarel.St.Manager.VendorInformationManager().GetInformation(Me.Parameter.Project.Vendor)

            'プロダクトキーの入力を促すか
            Dim enforcesPromptProductKeyEdit As Boolean = _
            (vendorInformation.UseProfessionalMode AndAlso Not Me.Parameter.IsProfessionalMode)

            'バージョン情報ダイアログを表示
            If Me.ShowVersionDialog(Not Me.Parameter.IsSecretMode, enforcesPromptProductKeyEdit) = Windows.Forms.DialogResult.OK Then

                'ライセンスまたはプロダクトキーが変わったため、現在の利用可能なお客様先を更新する
                Call Me.SetAvailableCustomer(vendorInformation, True)

                'ステータスバーの再設定
                Call Me.SetAvailableStatusStrip()

            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' [進む]ボタンのClick処理を行う
    ''' </summary>
    Private Sub NextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripButton.Click
        ' Loads or creates the Settings for the selected history row, prepares model data, then
        ' opens the window for its system selection method and hides itself.
        Try
            'マウスカーソルをWait状態にする
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            '選択された曜定履歴エンティティを取得
            Dim entity As Midarel.St.Entity.HistoryEntity = _
            New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter).GetValue()

            'ドキュメントが存在する場合はドキュメントから曜定を作成する
            'ドキュメントが存在しない場合は新規作成するする
            If File.Exists(entity.FilePath) Then
                ' The Settings are adjusted in a copy read from the file and are put into
                ' Parameter.Settings only at the end of this branch, so an early Exit Sub leaves
                ' the previous Settings as they were.
                Dim doc As Midarel.Entity.Settings = _
                    New Midarel.St.Manager.SettingManager().Read(entity.FilePath)

                'ドキュメントがプロフェッショナルモードで、アプリケーションがスタンダードモードの場合、エラー処理を行う
                If doc.IsProfessionalMode AndAlso Not Me.Parameter.IsProfessionalMode Then
                    Call Me.MessageManager.Show(27, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                '  ドキュメントの作成元がスタンダードモードで、アプリケーションがプロフェッショナルモードの時、
                '  プロフェッショナルモードへコンバートするか確認する
                If Not doc.IsProfessionalMode AndAlso Me.Parameter.IsProfessionalMode Then
                    If Me.MessageManager.Show(28, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                        Windows.Forms.DialogResult.Yes Then
                        'プロフェッショナルモードへコンバートする
                        doc.ProductRunMode = Me.Parameter.RunMode
                    End If
                End If

                'Customerが規定されていない場合はダイアログを表示し、お客様先を確認する
                If String.IsNullOrEmpty(doc.Customer) Then
                    ' A HydronicUnitList document with no customer takes both Frequency and
                    ' Customer from the project, so its own Frequency is also replaced.
                    If doc.SystemSetting.SystemSelection = SystemSelection.HydronicUnitList Then
                        doc.Frequency = Parameter.Project.Frequency
                        doc.Customer = Parameter.Project.Customer
                    Else
                        ' Other methods ask the user for the customer, with the list seeded by the
                        ' document's own frequency. Cancelling leaves the handler before Settings
                        ' is assigned.
                        Using dialog As New CustomerSelectDialog(doc.Frequency)
                            If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                            doc.Customer = dialog.SelectedCustomer
                        End Using
                    End If
                End If
                '供給元を曜定に設定する
                If String.IsNullOrEmpty(doc.Vendor) Then
                    ' A missing vendor falls back to the project's vendor.
                    doc.Vendor = Me.Parameter.Project.Vendor
                End If

                '＜曜定内容の修正＞
                Call Me.NotifyFixContents(doc)

                ' Settings is assigned only after the fix-ups above and the NotifyFixContents
                ' step.
                Me.Parameter.Settings = doc
            Else
                '曜定の初期化
                Me.Parameter.Settings = New Midarel.Entity.Settings With { _
                                            .Frequency = Parameter.Project.Frequency, _
                                            .Customer = Parameter.Project.Customer, _
                                            .Vendor = Parameter.Project.Vendor _
                                        }

            End If

            'モデルの設定
            Me.ChangeModelData(Me.Parameter.Settings.Frequency, Me.Parameter.Settings.Customer)

            '曜定を確定
            Me.PrepareSetting(Me.Parameter.Settings, _
                              (Me.Parameter.Settings.SystemSetting.SystemSelection = SystemSelection.SystemSelectMode))

            '選択されたシステム選定方法に応じたウィンドウを表示する
            Dim window As BaseWindow = Nothing
            ' Each SystemSelection value opens its own window type. A value outside these five
            ' leaves window Nothing, so the next line throws and the error is shown in the Catch.
            Select Case Me.Parameter.Settings.SystemSetting.SystemSelection
                Case SystemSelection.SystemSelectMode '0
                    window = New SystemSelectWindow
                Case SystemSelection.HydronicUnitList '1
                    window = New IndoorListWindow
                Case SystemSelection.RelayPanelMode '2
                    window = New SimpleRelayWindow
                Case SystemSelection.EstimateOnlyMode '3
                    window = New SimpleEstimateWindow
                Case SystemSelection.MasterRelay '4
                    window = New DesignMasterWindow
            End Select
            ' The new window shares this Parameter object and is handed the selected history.
            window.Parameter = Me.Parameter
            window.CurrentHistory = entity
            ' The window starts as saved and unchanged, because its Settings were just loaded or
            ' created.
            window.IsSaved = True
            window.IsChanged = False
            ' Shown modelessly with this window as owner, and the main window is then hidden and
            ' not closed.
            window.Show(Me)

            '自身は非表示にする
            Me.Hide()
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            'マウスカーソルをデフォルトに
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' [新規作成]ボタンのClick処理を行う
    ''' </summary>
    Private Sub CreateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripButton.Click
        ' New Settings are built from the project's run mode, line-up and vendor, and then
        ' ProjectDialog opens in create mode.
        Try
            'モデルを変更する
            Me.ChangeModelData(Me.Parameter.Project.Frequency, Me.Parameter.Project.Customer)

            'ダイアログを開く
            Using dialog As New ProjectDialog
                ' The new Settings takes the run mode and the project's line-up, which
                ' ChangeModelData above already used.
                Me.Parameter.Settings = New Midarel.Entity.Settings With {.ProductRunMode = Me.Parameter.RunMode, _
                                                                          .Frequency = Parameter.Project.Frequency, _
                                                                          .Customer = Parameter.Project.Customer, _
                                                                          .Vendor = Parameter.Project.Vendor}
                ' The design condition is filled from the option settings, the equipment and the
                ' project's option entity, with False as the third argument.
                Me.Parameter.Settings.SetDesignCondition(Me.Parameter.GetOptionSettingOrDefault(""), _
                                                         Me.Parameter.Equipment, _
                                                         False, _
                                                         Me.Parameter.Project.OptionEntity)
                dialog.Parameter = Me.Parameter
                ' The number offered is one past the current history count. For example, 3
                ' existing histories give No 4.
                dialog.No = Me.Parameter.Project.HistoryCollection.Count + 1
                dialog.Mode = EditMode.Create
                ' On cancel the sheet is not touched. The Settings built above remain in
                ' Parameter.Settings.
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                '新規作成した曜定を選択する
                Dim sheetEditor As New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
                ' The row for the history that the dialog created becomes the selected row, and
                ' the controls and parameter are then updated to match.
                sheetEditor.SelectHistoryRow(dialog.CurrentHistory)
                'フォームコントロールの状態を更新
                Me.ChangeControlEnabled()
                '構成パラメータを更新
                Me.UpdateParameter()
            End Using
        Catch ex As Exception
            ' Any failure in building the Settings or in the dialog is shown here.
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' [編集]ボタンのClick処理を行う
    ''' </summary>
    Private Sub EditToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripButton.Click
        ' Opens ProjectDialog in edit mode for the selected row, with Settings loaded from the
        ' row's file when the file exists.
        Try
            Using dialog As New ProjectDialog
                '選択した曜定履歴エンティティを取得
                Dim entity As Midarel.St.Entity.HistoryEntity = _
                New Midarel.St.Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter).GetValue()

                '選択した曜定履歴エンティティを取得
                dialog.Parameter = Me.Parameter
                ' The number shown is one higher than GetSelectedTopRow. For example, top row 2
                ' shows as No 3.
                dialog.No = Me.ProjectSheet.GetSelectedTopRow + 1
                dialog.Mode = EditMode.Edit
                dialog.CurrentHistory = entity

                'ドキュメントが存在する場合はドキュメントから曜定を作成する
                'ドキュメントが存在しない場合は、シートから作成する
                If File.Exists(entity.FilePath) Then
                    ' When the file exists, it is read and passed through NotifyFixContents before
                    ' being stored. None of the mode, customer or vendor checks from the Next
                    ' button are done here.
                    Dim doc As Midarel.Entity.Settings = _
                        New Midarel.St.Manager.SettingManager().Read(entity.FilePath)

                    '曜定内容の修正
                    Call Me.NotifyFixContents(doc)

                    Me.Parameter.Settings = doc
                Else
                    ' Without a file, empty Settings are used. Their Frequency and Customer, not
                    ' the project's, feed the ChangeModelData call below.
                    Me.Parameter.Settings = New Midarel.Entity.Settings
                End If

                'モデルの設定
                Me.ChangeModelData(Me.Parameter.Settings.Frequency, Me.Parameter.Settings.Customer)

                '曜定を確定
                Me.PrepareSetting(Me.Parameter.Settings, False)

                '表示
                dialog.ShowDialog(Me)
            End Using

        Catch ex As Exception
            ' The dialog result is not checked, and the sheet is not refreshed by this handler.
            Me.ShowException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
