' Backs the main window's project list: it fills the project sheet from the histories in
' Parameter, keeps the toolbar buttons and menu items in step with the sheet selection, and
' handles copy, delete, new quotation and selection-method commands on the chosen row. The
' frequency menus hold one customer item per entry, and the chosen frequency and customer decide
' which equipment data GetEquipment loads into Parameter.Equipment. Vendor information hides
' customers and tool menus that may not be offered. Dropped .sfc files are copied into the local
' app-data folder, renamed until their property name is unique, and added to the project and the
' sheet. Almost every method builds a fresh HistoryEditor over ProjectSheet and Parameter, so
' those two are the shared state. The copy, delete and import paths end by calling
' ChangeControlEnabled and then UpdateParameter to write Parameter back.
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Util

Imports Midarel.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Manager.ExportParameter
Imports Midarel.St.Manager.Interchanger
Imports Midarel.St.Entity
Imports Midarel.St.Manager.SinexControl
Imports Midarel.Common.Util

Imports System.IO
Imports System.Text.RegularExpressions
Imports GrapeCity.Win.ElTabelle

''' <summary>
''' メインフォーム
''' </summary>
''' <remarks></remarks>
Partial Public Class MainWindow
    Inherits BaseWindow

#Region "定数"

#End Region

#Region "クラス変数"
    ''' <summary>連番パターン</summary>
    Private ReadOnly SerialNumberPattern As Regex = New Regex("^.*?_\d+$", RegexOptions.Compiled)
#End Region

#Region "プロパティ"

#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後に追加します。
        AddEventHandler()

    End Sub

#End Region

#Region "デストラクタ"

#End Region

#Region "イベントハンドラ"

    ''' <summary>
    ''' 見積りコピーボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CopyToolStripButton_Click(sender As Object, e As EventArgs) Handles CopyToolStripButton.Click
        Try
            '選択を固定
            ProjectSheet.GetSelectedTopRow()

            ' The editor is built after the selection is fixed, so its GetValue and
            ' SelectHistoryRow calls see the same selected row.
            Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)

            '選択をコピー元に
            Dim sourceHistory As HistoryEntity = historiesManager.GetValue()

            'コピー後の新規見積り
            Dim destinationHistory As HistoryEntity = sourceHistory.Clone
            ' The copy gets a fresh GUID and its own settings file, for example
            ' <appdata>\<guid>.sfc, so it does not point at the source's file; CopyThumbnail later
            ' keys the copied thumbnails by this same GUID.
            Dim newGuid As String = Guid.NewGuid.ToString
            Dim filePath As String = String.Format("{0}\{1}.sfc", Midarel.Common.Util.AppUtils.GetLocalUsersAppDataPath(), newGuid)
            destinationHistory.Guid = newGuid
            destinationHistory.FilePath = filePath


            'コピー元の条件でパラメータを作り直し
            Parameter.Settings = GetCopySetting(sourceHistory)

            '条件で設定物を取得
            Me.ChangeModelData(Parameter.Settings.Frequency, Parameter.Settings.Customer)

            '番号設定
            PrepareSetting(Parameter.Settings, False)

            'ProjectDialog表示
            Using dlg As ProjectDialog = New ProjectDialog()
                ' No is set to one past the current history count, so with three histories the
                ' copy dialog is given 4.
                dlg.Parameter = Parameter
                dlg.No = Parameter.Project.HistoryCollection.Count + 1
                dlg.Mode = EditMode.Copy
                dlg.CurrentHistory = destinationHistory

                '新規作成時は情報を入力してもらう
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                'サムネール
                CopyThumbnail(sourceHistory.Guid, destinationHistory.Guid)

                '見積追加
                historiesManager.SelectHistoryRow(dlg.CurrentHistory)

                ' A cancelled dialog has already returned above, before thumbnails are copied or
                ' Parameter is written, although Parameter.Settings and Parameter.Equipment were
                ' replaced earlier in this method.
                Me.ChangeControlEnabled()
                '案件書き込み
                UpdateParameter()
            End Using
        Catch ex As Exception
            ' Any exception, including one from the dialog, is shown to the user and not passed
            ' on.
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 消去ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteToolStripButton_Click(sender As Object, e As EventArgs) Handles DeleteToolStripButton.Click
        Try
            '確認
            If MessageManager.Show(102, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

            ' Removal acts on the row the sheet currently has active, and it runs only after the
            ' user answers Yes to message 102.
            Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
            '現在有効なセルを削除
            historiesManager.Remove()

            ' The enabled states are refreshed before writing, because the removed row may have
            ' been the only one that allowed edit, copy or export.
            Me.ChangeControlEnabled()
            '案件書き込み
            UpdateParameter()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 見積り作成ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub QuotationNewToolStripButton_Click(sender As Object, e As EventArgs) Handles QuotationNewToolStripButton.Click
        Try
            Cursor.Current = Cursors.WaitCursor

            ' An empty HistoryEntity is passed to the estimate window; this handler does not add
            ' it to the sheet or to the history collection.
            Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
            Dim history As New HistoryEntity

            '設備更新
            Me.ChangeModelData(Parameter.Project.Frequency, Parameter.Project.Customer)

            '設定初期化
            Parameter.Settings = New Settings With {
                .ProductRunMode = Parameter.RunMode,
                .Frequency = Parameter.Project.Frequency,
                .Customer = Parameter.Project.Customer,
                .Vendor = Parameter.Project.Vendor
            }

            '番号設定
            Parameter.Settings.SystemSetting.SystemSelection = SystemSelection.System
            ' True is passed here, while the copy path and ExportSetting pass False; these
            ' Settings were just built from the project's run mode, frequency, customer and
            ' vendor.
            PrepareSetting(Parameter.Settings, True)

            '簡易見積り表示
            Dim form As SimpleEstimateWindow = New SimpleEstimateWindow() With {
                .Parameter = Me.Parameter,
                .CurrentHistory = history,
                .IsSaved = True,
                .IsChanged = False
            }
            ' The estimate window is shown with this form as owner before the main window hides
            ' itself, so the main window stays alive and is not closed.
            form.Show(Me)
            Me.Hide()

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 選定方式変更ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChangeSelectMethodToolStripButton_Click(sender As Object, e As EventArgs) Handles ChangeSelectMethodToolStripButton.Click
        Try
            ' Column 1 of the active row holds the selection method as an integer, which is
            ' converted to SystemSelection.
            Dim selection As SystemSelection = ProjectSheet.GetValue(Of Integer)(1, ProjectSheet.ActivePosition.Row)

            ' Only a row whose value is 3 asks for confirmation through message 26; every other
            ' value changes at once.
            If selection = 3 AndAlso MessageManager.Show(26, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Exit Sub

            Dim historiesManager = New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
            historiesManager.ChangeSystemSelection()

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' プロジェクトシートマウス移動（ツールチップ設定）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_MouseMove(sender As Object, e As MouseEventArgs) Handles ProjectSheet.MouseMove
        Try
            ' Static keeps the last hovered row between calls, so the tooltip is re-shown only
            ' when the pointer reaches a different row. It starts at 0, so hovering row 0 first
            ' shows nothing. Leaving the column hides the tooltip without resetting this value, so
            ' returning to the same row does not show it again.
            Static _lastTopRow As Int32 = 0
            Dim hitRange As GrapeCity.Win.ElTabelle.Range = New GrapeCity.Win.ElTabelle.Range

            'マウスポイントの範囲を取得
            If Me.ProjectSheet.HitTest(New Point(e.X, e.Y), hitRange) <> SheetArea.Cells Then
                Me.ProjectSheetToolTip.Hide(Me)
                Exit Sub
            End If

            '選択方式列以外は終了
            If hitRange.LeftColumn <> 1 Then
                Me.ProjectSheetToolTip.Hide(Me)
                Exit Sub
            End If

            '前回のトップ行と同じであれば終了
            If _lastTopRow = hitRange.TopRow Then Exit Sub
            _lastTopRow = hitRange.TopRow

            '選択方式毎のメッセージリソースID
            Dim id As Int32 = 0
            ' Each of the four SystemSelection cases maps to a message id; any other value leaves
            ' id at 0, and message 0 is then requested.
            Dim selection As SystemSelection = ProjectSheet.GetValue(Of Int32)(1, hitRange.TopRow)
            Select Case selection
                Case SystemSelection.Auto
                    id = 23
                Case SystemSelection.Pair
                    id = 24
                Case SystemSelection.System
                    id = 25
                Case SystemSelection.Derivated
                    id = 29
            End Select

            'メッセージ
            Dim message As String = Me.MessageManager.GetMessage(id)
            '表示位置
            Dim position As Point = Me.PointToClient(Me.ProjectSheet.PointToScreen(e.Location))
            ' Show runs only when the row changes, so the tooltip stays at the spot where the
            ' pointer first entered that row.
            Me.ProjectSheetToolTip.Show(message, Me, position)

        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 範囲選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_BlockSelected(sender As Object, e As BlockSelectedEventArgs) Handles ProjectSheet.BlockSelected
        ' Block selection, selection resizing and clicking all refresh the button and menu states,
        ' since each can change which rows are selected.
        Try
            'コントロールの更新
            Me.ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 範囲選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_SelectionSizeChanged(sender As Object, e As SelectionSizeChangedEventArgs) Handles ProjectSheet.SelectionSizeChanged
        Try
            'コントロールの更新
            Me.ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_Click(sender As Object, e As EventArgs) Handles ProjectSheet.Click
        Try
            'コントロールの更新
            Me.ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' セルのダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_CellDoubleClick(sender As Object, e As ClickEventArgs) Handles ProjectSheet.CellDoubleClick
        ' Double-clicking a cell reuses the Next button's click path, so both behave the same way.
        Me.NextToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' ドラッグエンタ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_DragEnter(sender As Object, e As DragEventArgs) Handles ProjectSheet.DragEnter
        ' The copy effect is offered only for a file drop where every path is a non-directory .sfc
        ' file; other data and mixed file lists are refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If IsValidFilePaths(filePaths) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' ドラッグドロップ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProjectSheet_DragDrop(sender As Object, e As DragEventArgs) Handles ProjectSheet.DragDrop
        Try
            ' DragEnter has already refused non-file data and invalid paths, so the data is read
            ' here as a string array without checking it again.
            Dim filePaths As List(Of String) = (CType(e.Data.GetData(DataFormats.FileDrop), String())).ToList
            ExecuteImportSetting(filePaths)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

#End Region

#Region "関数"

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' The base initialization runs first. The sheet is then filled between BeginUpdate and
        ' EndUpdate, so row heights, rows and column widths are applied before it repaints.
        MyBase.Initialize()


        Me.ProjectSheet.BeginUpdate()

        '行の幅の設定
        Me.ProjectSheet.Rows.SetAllRowsHeight(DefaultRowHeight)

        '行の書き込み
        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
        ' SetValue writes the rows from Parameter through the editor; the enabled states are set
        ' only after EndUpdate, once those rows exist.
        historiesManager.SetValue()

        '列の幅固定
        LoadColumnWidth()

        Me.ProjectSheet.EndUpdate()

        '使用可能な要素の設定
        Me.ChangeControlEnabled()

        ' Customers are hidden by vendor before SetModelMenuItemCheck runs, because that method
        ' only chooses among items that are still available.
        Me.SetAvailableMenuItem()

        Me.SetAvailableStatusStrip()

        '設定した設備が確実に存在すること。
        SetModelMenuItemCheck()
        ' This throws InvalidOperationException when no language item's Tag equals the project
        ' language, and Initialize then stops there.
        SetLanguageMenuItemCheck()
    End Sub

    ''' <summary>
    ''' イベントの追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddEventHandler()
        '設備変更
        For Each items As ToolStripItemCollection In {Me.ToolFrequency50HzToolStripMenuItem.DropDownItems, Me.ToolFrequency60HzToolStripMenuItem.DropDownItems}
            ' Every customer item under both frequency menus shares one click handler. The loop
            ' casts each drop-down entry to ToolStripMenuItem, so these lists must hold only menu
            ' items.
            For Each item As ToolStripMenuItem In items
                AddHandler item.Click, AddressOf ModelToolStripMenuItem_Click
            Next item
        Next items

        '言語変更
        For Each item As ToolStripMenuItem In Me.ToolLanguagesToolStripMenuItem.DropDownItems
            ' Language items share one handler in the same way; each item's Tag holds the language
            ' key compared in SetLanguageMenuItemCheck.
            AddHandler item.Click, AddressOf LanguageToolStripMenuItem_Click
        Next item
    End Sub

    ''' <summary>
    ''' コントロールの使用可否を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeControlEnabled()
        '案件操作
        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Parameter)
        '編集可能
        Me.OperationEditProjectToolStripMenuItem.Enabled = historiesManager.CanEdit
        ' Each toolbar button copies the Enabled value of its menu item, so a button and its menu
        ' item always agree.
        Me.EditToolStripButton.Enabled = Me.OperationEditProjectToolStripMenuItem.Enabled
        '案件あり
        Me.OperationCopyProjectToolStripMenuItem.Enabled = historiesManager.CanCopy
        Me.CopyToolStripButton.Enabled = Me.OperationCopyProjectToolStripMenuItem.Enabled
        '案件あり
        Me.OperationDeleteProjectToolStripMenuItem.Enabled = historiesManager.CanRemove
        Me.DeleteToolStripButton.Enabled = Me.OperationDeleteProjectToolStripMenuItem.Enabled
        '案件選択
        Me.OperationNextToolStripMenuItem.Enabled = historiesManager.CanOpenNextWindow
        Me.NextToolStripButton.Enabled = Me.OperationNextToolStripMenuItem.Enabled

        '出力可能
        Me.FileExportSelectProjectToolStripMenuItem.Enabled = historiesManager.CanExportSelected
        ' Exporting the selection and exporting all rows have separate rules in the editor and no
        ' matching toolbar buttons here.
        Me.FileExportAllProjectToolStripMenuItem.Enabled = historiesManager.CanExportAll

        '見積り変更
        Me.ToolChangeSelectionMethodToolStripMenuItem.Enabled = historiesManager.CanChangeSystemSelection
        Me.ChangeSelectMethodToolStripButton.Enabled = Me.ToolChangeSelectionMethodToolStripMenuItem.Enabled
    End Sub

    ''' <summary>
    ''' 設備データ変更
    ''' </summary>
    ''' <param name="frequency">周波数</param>
    ''' <param name="customer">顧客名</param>
    ''' <remarks></remarks>
    Private Sub ChangeModelData(frequency As Int32, customer As String)
        '設備の取得
        Me.Parameter.Equipment = GetEquipment(frequency, customer)
    End Sub

    ''' <summary>
    ''' 設備を取得する。
    ''' </summary>
    ''' <param name="frequency"></param>
    ''' <param name="customer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetEquipment(ByVal frequency As Integer, ByVal customer As String) As EquipmentEntity
        ' With no customer, the first available customer in the given frequency's menu is used. If
        ' that frequency has none, the other frequency is tried, so 50 becomes 60 and any other
        ' value becomes 50.
        Dim manager As EquipmentManager = New EquipmentManager()

        If String.IsNullOrEmpty(customer) Then
            '顧客の指定がない場合は周波数で指定された中で先頭をを使う。
            customer = GetDefaultCustomer(frequency)

            If String.IsNullOrEmpty(customer) Then
                '当該周波数で取得できなかった場合は片方を取得
                frequency = If(frequency = 50, 60, 50)

                '片方に先頭を探す。
                customer = GetDefaultCustomer(frequency)
            End If
        ElseIf customer = AsiaModel Then
            ' AsiaModel is read through the NormalModel equipment data.
            customer = NormalModel
        End If

        ' If neither frequency menu has an available customer, Read gets an empty customer and the
        ' switched frequency.
        Return manager.Read(frequency, customer)
    End Function

    ''' <summary>
    ''' 設備表示用のメニューアイテムのチェックを制御する。
    ''' </summary>
    ''' <param name="selectMenuItem"></param>
    ''' <remarks></remarks>
    Private Sub ChangeModelMenuItemChecked(ByVal selectMenuItem As ToolStripMenuItem)
        '50Hz、60Hz双方を解除
        For Each items As ToolStripItemCollection In {Me.ToolFrequency50HzToolStripMenuItem.DropDownItems, Me.ToolFrequency60HzToolStripMenuItem.DropDownItems}
            ' Every customer item under both frequencies is unchecked first, so only one item is
            ' checked across the two menus.
            For Each item As ToolStripMenuItem In items
                item.Checked = False
            Next item
        Next items

        '選択に対応したメニューにチェック
        selectMenuItem.Checked = True
    End Sub

    ''' <summary>
    ''' 言語表示用のメニューアイテムのチェックを制御する。
    ''' </summary>
    ''' <param name="selectMenuItem">選択メニューアイテム</param>
    ''' <remarks>選択メニューアイテム以外をすべて非選択とすることで、選択メニューアイテムを選択状態とする。
    ''' マークシートと異なり一つしかチェックは入らない。
    ''' </remarks>
    Private Sub ChangeLanguageMenuItemChecked(ByVal selectMenuItem As ToolStripMenuItem)

        For Each menu As ToolStripMenuItem In Me.ToolLanguagesToolStripMenuItem.DropDownItems

            menu.Checked = (menu Is selectMenuItem)

        Next
    End Sub

    ''' <summary>
    ''' A customer item's parent list gives the frequency; an item found in neither list leaves the
    ''' project frequency unchanged.
    ''' </summary>
    Private Sub ChangeFrequency(ByVal item As ToolStripMenuItem)

        If Me.ToolFrequency50HzToolStripMenuItem.DropDownItems.Contains(item) Then
            Me.Parameter.Project.Frequency = 50
        ElseIf Me.ToolFrequency60HzToolStripMenuItem.DropDownItems.Contains(item) Then
            Me.Parameter.Project.Frequency = 60
        Else
            'Nop
        End If
    End Sub

    Private Sub ChangeCustomer(ByVal item As ToolStripMenuItem)
        ' The customer id comes from the item's Tag, so every customer item must carry a Tag;
        ' ToString on a missing Tag would throw.
        Me.Parameter.Project.Customer = item.Tag.ToString()
    End Sub

    ''' <summary>
    ''' 当該周波数のデフォルト顧客名を取得する。
    ''' </summary>
    ''' <param name="frequency">周波数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDefaultCustomer(ByVal frequency As Integer) As String
        '対象顧客メニューコレクションの取得
        Dim customerMenuItems As IEnumerable(Of ToolStripMenuItem) =
            (If(frequency = 50,
                Me.ToolFrequency50HzToolStripMenuItem,
                Me.ToolFrequency60HzToolStripMenuItem)).DropDownItems.OfType(Of ToolStripMenuItem)()

        ' Available is tested here because SetAvailableCustomer changes Available; the first
        ' available item in menu order becomes the default.
        Dim customerMenuItem As ToolStripMenuItem =
            customerMenuItems.FirstOrDefault(
                Function(item As ToolStripMenuItem)
                    '選択可
                    Return item.Available
                End Function)

        ' An empty string signals that nothing is available, and GetEquipment tests for it with
        ' IsNullOrEmpty.
        If customerMenuItem IsNot Nothing Then
            'デフォルト顧客が存在
            Return customerMenuItem.Tag.ToString()
        Else
            '顧客のデフォルトがない。
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' 表示する必要のないメニューアイテムを表示不可にする。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAvailableMenuItem()
        ' The vendor information for the project's vendor decides both which customers are offered
        ' and which tool menus are shown.
        Dim information As VendorInformation =
            New VendorInformationManager().GetInformation(Me.Parameter.Project.Vendor)
        Me.SetAvailableCustomer(information)
        Me.SetAvailableToolMenu(information)
    End Sub

    ''' <summary>
    ''' 顧客メニュー項目の更新
    ''' </summary>
    ''' <param name="information">メーカー情報</param>
    ''' <param name="allowChangeToVisible">表示可能にするか否か。未設定時は表示可能には変更しない。</param>
    ''' <remarks>各顧客メニュー項目を更新する。
    ''' 表示可能にするかはその時々によるため。</remarks>
    Private Sub SetAvailableCustomer(ByVal information As VendorInformation,
                                     Optional ByVal allowChangeToVisible As Boolean = False)

        ' Union joins the 50 Hz and 60 Hz lists into one sequence, so both are handled in a single
        ' loop.
        For Each item As ToolStripMenuItem In
            Me.ToolFrequency50HzToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem)().Union(
                Me.ToolFrequency60HzToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem)())

            '顧客ID
            Dim customerId As String = item.Tag.ToString()

            ' With the default False, this pass can only hide items, so an item hidden earlier
            ' stays hidden even if it is now allowed. Secret mode is passed on to the availability
            ' check.
            If Not information.AvailableCustomer.ActualAvailable(customerId, Me.Parameter.IsSecretMode) Then
                '表示不可なら非表示
                item.Available = False

            ElseIf allowChangeToVisible Then
                '表示許可がある場合は表示可能に設定
                item.Available = True
            End If
        Next item
    End Sub

    ''' <summary>
    ''' ツールメニューの表示/非表示設定
    ''' </summary>
    ''' <param name="information">メーカー情報</param>
    ''' <remarks></remarks>
    Private Sub SetAvailableToolMenu(ByVal information As VendorInformation)
        '共通部 - 見積機能
        Me.ToolQuotationToolStripMenuItem.Available =
            Me.ToolQuotationToolStripMenuItem.Available AndAlso information.UseQuotationMode

        ' ボタンに関してもEnabled制御のため。
        Me.QuotationNewToolStripButton.Available = Me.ToolQuotationToolStripMenuItem.Available

        '共通部 - 消費電力表示機能
        Me.ToolSpcToolStripMenuItem.Available =
            Me.ToolSpcToolStripMenuItem.Available AndAlso information.UsePowerConsumption

    End Sub

    ''' <summary>
    ''' ステータスストリップ用コントロールの使用可否を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAvailableStatusStrip()
        ' The run-mode label appears in the status strip only in professional mode.
        Me.RunModeToolStripLabel.Available = Me.Parameter.IsProfessionalMode
    End Sub

    ''' <summary>
    ''' 設備のメニューアイテムをチェックする。
    ''' </summary>
    ''' <remarks>設備が50Hzであればそのメニューの顧客メニューを、60Hzであればそのメニューの顧客メニューをチェック対象とする。</remarks>
    Private Sub SetModelMenuItemCheck()
        ' A project frequency of 50 uses the 50 Hz list; any other value uses the 60 Hz list.
        Dim customerMenuItems As IEnumerable(Of ToolStripMenuItem) =
            (If(Me.Parameter.Project.Frequency = 50,
                Me.ToolFrequency50HzToolStripMenuItem,
                Me.ToolFrequency60HzToolStripMenuItem)).DropDownItems.OfType(Of ToolStripMenuItem)()

        ' The saved project customer is used only if its item is still available after vendor
        ' filtering.
        Dim defaultCustomerMenuItem As ToolStripMenuItem =
                customerMenuItems.FirstOrDefault(
                    Function(item As ToolStripMenuItem)
                        '指定顧客であり
                        '選択可能

                        Return item.Available AndAlso Me.Parameter.Project.Customer = item.Tag.ToString()
                    End Function)

        'デフォルトがない場合は一番上のアイテムをクリック
        If defaultCustomerMenuItem Is Nothing Then
            ' First, unlike FirstOrDefault, throws InvalidOperationException when no item in that
            ' list is available.
            defaultCustomerMenuItem =
                customerMenuItems.First(
                    Function(item As ToolStripMenuItem)
                        Return item.Available
                    End Function)
        End If

        ' PerformClick raises the click handlers attached in AddEventHandler, so this start-up
        ' choice takes the same path as a user click and is not just a Checked change.
        defaultCustomerMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' 言語メニューアイテムのチェック
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLanguageMenuItemCheck()

        For Each item As ToolStripMenuItem In Me.ToolLanguagesToolStripMenuItem.DropDownItems

            ' Every language item must carry a Tag; it is compared with the project language using
            ' a case-sensitive Equals.
            Dim key As String = item.Tag.ToString()

            If key.Equals(Me.Parameter.Project.Language) Then

                'クリック
                item.PerformClick()

                ' The loop stops at the first match, so only one language click is raised.
                Return
            End If
        Next item

        Throw New InvalidOperationException("既定の言語が存在しません。")
    End Sub

    ''' <summary>
    ''' ファイルパスコレクションの有効性を検査する
    ''' </summary>
    ''' <param name="filePaths">ファイルパスコレクション</param>
    ''' <returns>全てのファイルパスが有効ならTrue、それ以外はFalse</returns>
    ''' <remarks>ファイル拡張子が.sfcでないか、ディレクトリパスならばFalse</remarks>
    Private Function IsValidFilePaths(ByVal filePaths As IEnumerable(Of String)) As Boolean

        Return filePaths.All(
            Function(filePath As String) As Boolean
                ' A path is valid when it is not an existing directory and its lowercased
                ' extension is .sfc, so C:\a\PLANT.SFC passes. All returns True for an empty list.
                Return Not Directory.Exists(filePath) AndAlso Path.GetExtension(filePath).ToLower() = ".sfc"
            End Function)
    End Function

    ''' <summary>
    ''' 設定をファイルから設定のためのシートへ取込する。
    ''' </summary>
    ''' <param name="filePaths">取込するファイルパスコレクション</param>
    ''' <remarks></remarks>
    Private Sub ExecuteImportSetting(ByVal filePaths As List(Of String))
        Try
            ' Finally restores column widths, the cursor and sheet updating even if an import
            ' fails partway. Files imported before the failure stay in the project and the sheet,
            ' and the exception reaches the DragDrop handler's catch.
            Cursor.Current = Cursors.WaitCursor
            Me.ProjectSheet.BeginUpdate()

            ImportSetting(filePaths:=filePaths)

            Me.ChangeControlEnabled()

            UpdateParameter()

            ' Message 21 is shown only after every file has been imported and Parameter has been
            ' written.
            MessageManager.Show(21, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Me.ProjectSheet.AutofitColumnWidth()

            Cursor.Current = Cursors.Default
            Me.ProjectSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' インポート
    ''' </summary>
    ''' <param name="filePaths">取込ファイルパスコレクション</param>
    ''' <remarks></remarks>
    Private Sub ImportSetting(ByVal filePaths As IEnumerable(Of String))
        ' Files are imported in order, and each one is added to the history collection before the
        ' next starts, so later files are checked against names from earlier ones.
        For Each filePath In filePaths
            ImportSetting(filePath)
        Next
    End Sub

    ''' <summary>
    ''' Imports one file: it is copied into app data under a new history's GUID, read back, renamed
    ''' if needed, written again, and then added to the options, the histories and the sheet.
    ''' </summary>
    Private Sub ImportSetting(ByVal filePath As String)
        Dim settingsManager As SettingManager = New SettingManager
        Dim currentHistory As HistoryEntity = New HistoryEntity
        ' The destination relies on a new HistoryEntity already having a Guid. The source file is
        ' left as it is, and any app-data file with that name is overwritten.
        Dim destinationPath As String =
            String.Format("{0}\{1}.sfc", Midarel.Common.Util.AppUtils.GetLocalUsersAppDataPath(), currentHistory.Guid)

        File.Copy(filePath, destinationPath, True)

        Dim setting As Settings = settingsManager.Read(destinationPath)

        ' The loop runs until no existing history has the same property name, so several clashes
        ' are handled by repeated increments.
        While (Me.Parameter.Project.HistoryCollection.Any(
            Function(history)
                Return history.PropertyName = setting.SystemSetting.PropertyName
            End Function))

            ' SerialNumberPattern matches names ending in an underscore and digits, such as
            ' Plant_2, which are incremented directly. Other names, such as Plant, first get a
            ' trailing underscore.
            If Not Me.SerialNumberPattern.IsMatch(setting.SystemSetting.PropertyName) Then
                setting.SystemSetting.PropertyName += "_"
            End If
            setting.SystemSetting.PropertyName =
                StringUtils.IncrementString(setting.SystemSetting.PropertyName)
        End While

        ' The option setting takes the final name and a fresh GUID, so an imported option does not
        ' keep the GUID stored in the dropped file.
        setting.OptionSetting.Name = setting.SystemSetting.PropertyName
        setting.OptionSetting.Guid = System.Guid.NewGuid().ToString()

        Me.Parameter.Project.OptionCollection.Add(setting.OptionSetting)

        ' The renamed setting is saved into the app-data copy before the history points at that
        ' file.
        settingsManager.Write(destinationPath, setting, False)

        currentHistory.FilePath = destinationPath
        currentHistory.PropertyName = setting.SystemSetting.PropertyName
        currentHistory.ContactName = setting.SystemSetting.ContactName
        currentHistory.CustomerName = setting.SystemSetting.CustomerName
        currentHistory.InstallerName = setting.SystemSetting.InstallerName
        currentHistory.PersonInCharge = setting.SystemSetting.PersonInCharge

        ' The history joins the collection before its sheet row is added, so the duplicate check
        ' for the next dropped file sees this name.
        Me.Parameter.Project.HistoryCollection.Add(currentHistory)

        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter)
        historiesManager.Add(currentHistory)
    End Sub

    ''' <summary>
    ''' エクスポート
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExportSetting(ByVal filePath As String, ByVal rowIndex As Int32)
        '案件履歴
        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter)
        ' rowIndex selects the history. If its settings file is missing, a default Settings is
        ' exported in its place.
        Dim history As HistoryEntity = historiesManager.GetValue(rowIndex)

        Dim manager As New SettingManager
        '設定の再読み込み
        Dim setting As Settings =
            If(File.Exists(history.FilePath),
               manager.Read(history.FilePath),
               New Settings)

        PrepareSetting(setting, False)

        ' Export writes with True, while import writes its app-data copy with False.
        manager.Write(filePath, setting, True)
    End Sub

    ''' <summary>
    ''' エクスポート用ファイル名生成
    ''' </summary>
    ''' <param name="destDirectory">出力ディレクトリ</param>
    ''' <param name="projectIndex">案件インデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateExportPath(ByVal destDirectory As String, ByVal projectIndex As Integer) As String
        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter)

        '連番処理
        Dim processHistories As String() =
            Enumerable.Range(0, Me.ProjectSheet.MaxRows).Select(Function(index As Integer) historiesManager.GetValue(index)).
            Select(Function(history As HistoryEntity) history.PropertyName).ToArray()

        Me.FetchUniquePropertyNames(projectIndex:=projectIndex, processHistories:=processHistories)

        ' Only the entry at projectIndex names the file, but all earlier entries are made unique
        ' first, so row k alone gets the same name it would get in an all-rows export.
        Return Path.Combine(destDirectory, String.Format("{0}.sfc", processHistories(projectIndex)))
    End Function

    ''' <summary>
    ''' 重複しない案件名を作成する。
    ''' </summary>
    ''' <param name="projectIndex"></param>
    ''' <param name="processHistories"></param>
    ''' <remarks></remarks>
    Private Sub FetchUniquePropertyNames(ByVal projectIndex As Integer, ByVal processHistories As String())
        ' The recursion handles entries 1 to projectIndex in rising order, and entry 0 is never
        ' renamed.
        If projectIndex = 0 Then '再帰の終了
            Return
        End If

        Me.FetchUniquePropertyNames(projectIndex:=projectIndex - 1,
                                    processHistories:=processHistories)

        '処理対象案件
        Dim target As String = processHistories(projectIndex)

        ' Renaming happens only when the name clashes with an earlier entry. For example, with A,
        ' A, A, index 1 takes the incremented A_ value, and then index 2 is incremented until it
        ' differs from every entry.
        If Enumerable.Any(Enumerable.Take(processHistories, count:=projectIndex),
                          Function(item As String)
                              Return target.Equals(item)
                          End Function) Then

            ' The check covers the whole array, later entries included, so the new name differs
            ' from every name currently in it.
            While processHistories.Any(
                Function(item As String)
                    Return item.Equals(target)
                End Function)

                If Not Me.SerialNumberPattern.IsMatch(target) Then
                    target = String.Concat(target, "_")
                End If

                target = StringUtils.IncrementString(target)
            End While

            ' The new name is written back so that later indexes compare against it.
            processHistories(projectIndex) = target
        End If
    End Sub

    ''' <summary>
    ''' コピー済書き込み用設定取得
    ''' </summary>
    ''' <param name="sourceHistory">コピー元履歴</param>
    ''' <returns>コピー済書き込み用の各画面の状態</returns>
    Private Function GetCopySetting(ByVal sourceHistory As HistoryEntity) As Settings
        ' The source's saved settings are read, or a default Settings is used if the file is
        ' missing, and the work is done on the clone.
        Dim manager As New SettingManager
        '設定の再読み込み
        Dim sourceSettings As Settings =
            If(File.Exists(sourceHistory.FilePath),
               manager.Read(sourceHistory.FilePath),
               New Settings)

        Dim copySettings As Settings =
            sourceSettings.Clone

        ' The copy's name is the source name passed through IncrementString, without the
        ' underscore step used on import and export and without any check against existing names.
        copySettings.SystemSetting.PropertyName =
            StringUtils.IncrementString(sourceSettings.SystemSetting.PropertyName)

        Return copySettings
    End Function

    ''' <summary>
    ''' サムネールコピー
    ''' </summary>
    ''' <param name="sourceGuid"></param>
    ''' <param name="destinationGuid"></param>
    ''' <remarks></remarks>
    Private Sub CopyThumbnail(ByVal sourceGuid As String, ByVal destinationGuid As String)
        ' Every .thm file in the app-data folder is scanned, and the pattern is rebuilt for each
        ' file.
        Dim filePaths As String() = Directory.GetFiles(Midarel.Common.Util.AppUtils.GetLocalUsersAppDataPath(), "*.thm")
        For Each filePath In filePaths
            ' Matches "<sourceGuid>_<no>.thm" and copies it to "<destinationGuid>_<no>.thm",
            ' keeping the outdoor number and overwriting any existing file.
            Dim pattern As Regex =
                New Regex(String.Format(".*?{0}_(?<no>\d+).thm", sourceGuid), RegexOptions.Compiled)
            Dim thumbnailMatch As Match = pattern.Match(filePath)
            If thumbnailMatch.Success Then
                ' The number is parsed and then reformatted, so leading zeros are dropped; for
                ' example, _007 becomes _7.
                Dim no As Integer = Integer.Parse(thumbnailMatch.Result("${no}"))
                Dim copyPath As String =
                    Path.Combine(Path.GetDirectoryName(filePath), String.Format("{0}_{1}.thm", destinationGuid, no))

                File.Copy(filePath, copyPath, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 案件シート更新
    ''' </summary>
    ''' <param name="rowIndex">行インデックス</param>
    ''' <param name="targetSettings">設定</param>
    ''' <remarks></remarks>
    Private Sub UpdateHistory(ByVal rowIndex As Integer, ByVal targetSettings As Settings)
        '選択を当該行に
        Me.ProjectSheet.SetSelectedRange(rowIndex, rowIndex)

        ' The row is selected first, and then its history is rewritten with the given settings
        ' through the editor.
        Dim historiesManager As New Sheets.HistoryEditor(Me.ProjectSheet, Me.Parameter)
        Dim history As HistoryEntity = historiesManager.GetValue(rowIndex)

        '書き込み
        historiesManager.SetRow(rowIndex, history, targetSettings)
    End Sub

    ''' <summary>
    ''' パラメータ更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateParameter()
        Dim paramManager As New ParameterManager
        ' Parameter is written after each change to the history list, so the saved project matches
        ' the sheet.
        paramManager.Write(Me.Parameter)
    End Sub

    ''' <summary>
    ''' インターチェンジに通知
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NotifyFixContents(ByVal targetSettings As Settings)
        ' An empty customer skips the notification entirely. Otherwise the equipment is read
        ' through GetEquipment, which applies its AsiaModel-to-NormalModel mapping, and is then
        ' passed to the notifier.
        If targetSettings.Customer <> "" Then
            '機種名(表示用)の取得
            Dim equipment As EquipmentEntity = GetEquipment(targetSettings.Frequency, targetSettings.Customer)
            Dim notifier As New InterchangeNotifier(targetSettings, equipment, Me.MessageManager)
            notifier.Notify()
        End If
    End Sub
#End Region

End Class
