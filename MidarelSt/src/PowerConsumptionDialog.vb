' Edits named seasonal-consumption patterns kept in a project file, and exports a document for a
' chosen set of outdoor unit models. On Shown, the parameter and project files are read on a
' worker thread behind a modal progress dialog. The country, city, item, temperature and pattern
' combos are then built from that data. Picking a pattern copies its fields into the condition,
' cooling and heating sheets and two operation-time editors; saving copies them back and writes
' the project. IsSaved mirrors the Save button, and Pretreatment offers to save before any step
' that would replace the sheets. _patternIndex and _isLoading guard the pattern combo against
' re-entrant selection changes.
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Sheets
Imports Midarel.St.Controller
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Manager
Imports Midarel.Spc.Sheets

''' <summary>
''' Seasonal Power Consumption ダイアログを表します。
''' </summary>
Public Class PowerConsumptionDialog

    ''' <summary>冷房時操作時間を表す色を取得します。</summary>
    Private ReadOnly CoolingSelectedColor As Color = Color.FromArgb(128, 128, 255)
    ''' <summary>暖房時操作時間を表す色を取得します。</summary>
    Private ReadOnly HeatingSelectedColor As Color = Color.FromArgb(255, 128, 128)
    ''' <summary>
    ''' Read from the file named by the SPC_Project setting. Its Patterns list holds the same
    ''' objects that SetPatternComboBox places in the combo after the "[New]" entry.
    ''' </summary>
    Private _spcProject As Midarel.Spc.Entity.ProjectEntity
    ''' <summary>
    ''' Read on the worker thread by LoadParameter. The country, city, item and temperature combos
    ''' are filled from it only after the progress dialog returns.
    ''' </summary>
    Private _spcParameter As Spc.Entity.Parameter
    ''' <summary>
    ''' Chooses how starting temperatures are displayed in the combos and which unit goes into the
    ''' export settings. The combo values stay the raw Start numbers either way.
    ''' </summary>
    Private _temperatureUnit As TemperatureUnits = TemperatureUnits.Celsius
    ''' <summary>
    ''' Wraps SelectedOutdoorSheet. It holds the models chosen for output and answers CanRemove for
    ''' the button states.
    ''' </summary>
    Private _selectedOutdoorEditor As SelectedOutdoorEditor
    ''' <summary>
    ''' Wraps ComparableOutdoorSheet. It lists models of the unit type picked in OutdoorTypeComboBox
    ''' and supplies the selected ones to AddOutdoorModel.
    ''' </summary>
    Private _comparableOutdoorViewer As ComparableOutdoorViewer
    ''' <summary>
    ''' Both operation editors are created in Shown, not in the constructor, and must exist before
    ''' Clear or LoadPattern call them.
    ''' </summary>
    Private _coolOperationEditor As OperationTimeEditor
    Private _heatOperationEditor As OperationTimeEditor
    ''' <summary>
    ''' Set in Shown to the load progress dialog's handler. OnProcessStateChanged invokes it on the
    ''' UI thread for the worker's Finished or Failed report.
    ''' </summary>
    Private _proocessStateChanged As ProcessStateChangedEventHandler

    ''' <summary>
    ''' While True, any change of the PatternComboBox selection is reverted by its handler, so
    ''' startup can fill the combos without loading a pattern.
    ''' </summary>
    Private _isLoading As Boolean = False
    ''' <summary>
    ''' Index in PatternComboBox of the pattern whose values are on the sheets. Index 0 is the
    ''' "[New]" entry, so SavePattern appends a new entity when this is 0.
    ''' </summary>
    Private _patternIndex As Integer = 0

    ''' <summary>パラメータ値を取得します。</summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SpcParameter() As Spc.Entity.Parameter
        Get
            Return _spcParameter
        End Get
        Set(ByVal value As Spc.Entity.Parameter)
            _spcParameter = value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the Save button rather than from a field: the button is enabled exactly when
    ''' edits are unsaved. Setting the property toggles both the button and the File Save menu item.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property IsSaved() As Boolean
        Get
            Return Not SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            SaveToolStripButton.Enabled = Not value
            FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' Seasonal Power Consumption ダイアログの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Windows フォーム デザイナが必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        AddEventHandler()
    End Sub

    ''' <summary>
    ''' Shown イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub PowerConsumptionDialog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        ' Order matters here. The SPC files must be loaded before any combo is built from
        ' SpcParameter or _spcProject, and the operation editors must exist before Clear calls
        ' them.
        Try

            'ローディング開始
            _isLoading = True

            'ロード発行
            Using progress As New ProgressDialog
                progress.Message = MessageManager.GetMessage(1401)
                ' LoadFile reports to the progress dialog through this delegate. It is assigned
                ' before BeginLoadFile so the worker never finds it unset.
                _proocessStateChanged = New ProcessStateChangedEventHandler(AddressOf progress.ProcessStateChanged)
                BeginLoadFile()
                ' The dialog is modal, so control stays here while LoadFile runs on another thread
                ' and reports Finished or Failed to it.
                progress.ShowDialog(Me)
            End Using

            'パターンコンボボックス設定
            SetPatternComboBox()

            '国、シティ、眼目コンボボックス
            SetCountryComboBox()
            SetItemComboBox()
            SetTemperatureComboBox()

            '運転時間編集
            _coolOperationEditor = New OperationTimeEditor(CoolingOperationTimeSheet, CoolingSelectedColor)
            _heatOperationEditor = New OperationTimeEditor(HeatingOperationTimeSheet, HeatingSelectedColor)
            ' Edits in either operation-time grid go to Control_Changed, the same handler that
            ' AddEventHandler wires to the three settings sheets.
            AddHandler _coolOperationEditor.ControlChanged, AddressOf Control_Changed
            AddHandler _heatOperationEditor.ControlChanged, AddressOf Control_Changed

            'クリア
            Clear()

            'カレントパターンをコンボ上でも選択
            _isLoading = False
            ' _isLoading is cleared first because the pattern combo handler reverts selections
            ' while it is True. With it False, selecting the pattern named by CurrentHistory loads
            ' that pattern onto the sheets.
            SelectCurrentPattern()

            'コンポーネントの状態を制御する
            ChangeControlEnabled()

            'すでに保存済み
            IsSaved = True

            'ローディング終了
            _isLoading = False

        Catch ex As Exception
            ' A load failure on the worker is reported to the progress dialog, not thrown here.
            ' Exceptions caught here come from the UI-thread steps above.
            ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' FormClosing イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub PowerConsumptionDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' The close is cancelled when the user answers Cancel to the save prompt or when the
            ' save's input check fails. Any other exception is shown and the form still closes.
            If Not Pretreatment() Then
                e.Cancel = True
                Return
            End If
        Catch ex As InadequateInputException
            e.Cancel = True
            ShowInputException(ex)
        Catch ex As ApplicationException
            e.Cancel = True
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' The menu item reuses the toolbar button's Click handler, so the save logic lives in one
        ' place.
        SaveToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub FileCloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub OpertionOutputToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpertionOutputToolStripMenuItem.Click
        OutputToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub OperationCreateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperationCreateToolStripMenuItem.Click
        CreateToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationDeleteToolStripMenuItem.Click
        DeleteToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click

        ' Only an OK result reveals the other-model column in the comparable list. The update
        ' bracket suspends redrawing, and EndUpdate runs in Finally even on error.
        Dim dialog As DialogResult = ShowVersionDialog(Not Parameter.IsSecretMode, False)
        If dialog <> Windows.Forms.DialogResult.OK Then Return

        Try

            ComparableOutdoorSheet.BeginUpdate()

            _comparableOutdoorViewer.ShowOtherModelColumn()

        Catch ex As Exception
            ShowException(ex)
        Finally
            ComparableOutdoorSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try

            ' Check throws InadequateInputException for a missing name, a duplicate name or a
            ' reversed period, so nothing is saved unless all three pass.
            Check()
            SavePattern()

        Catch ex As InadequateInputException
            ShowInputException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub OutputToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputToolStripButton.Click
        Try

            ' Only the periods are checked, not the name, so a pattern can be exported without
            ' being saved. Cancelling the folder dialog gives an empty path, and nothing is
            ' exported.
            CheckPeriod()
            Dim path As String = GetOutputPath()
            If Not String.IsNullOrEmpty(path) Then Output(path)

        Catch ex As InadequateInputException
            ShowInputException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub CreateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripButton.Click
        Try

            ' A False result means the user cancelled the save prompt, so the sheets keep their
            ' edits.
            If Not Pretreatment() Then Return
            Clear()

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Try

            ' IsSaved is set before DeletePattern so the selection changes it makes skip the save
            ' prompt. The deletion is then written to the project file at once.
            If MessageManager.Show(2305, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then Return

            IsSaved = True
            DeletePattern()
            SaveProject()

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub PatternComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PatternComboBox.SelectedIndexChanged

        Try
            ' Setting SelectedIndex below raises this event again. When the new index already
            ' equals _patternIndex, the nested call returns here, which keeps the revert from
            ' looping.
            If _patternIndex = PatternComboBox.SelectedIndex Then Return
            ChangeControlEnabled()
            ' Captured before Pretreatment because saving can rebuild the list and move the
            ' selection. The index the user chose is the one loaded afterwards.
            Dim selectedIndex As Integer = PatternComboBox.SelectedIndex

            ' AndAlso binds tighter than OrElse. So this reverts while loading, or when the index
            ' changed and Pretreatment returned False. Example: with unsaved edits on pattern 1,
            ' the user picks 2 and answers Cancel, and SelectedIndex goes back to 1.
            If _isLoading OrElse _patternIndex <> PatternComboBox.SelectedIndex AndAlso Not Pretreatment() Then
                PatternComboBox.SelectedIndex = _patternIndex
                Return
            End If

            _patternIndex = selectedIndex
            PatternComboBox.SelectedIndex = selectedIndex
            LoadPattern()
        Catch ex As Exception
            ShowException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' SelectedIndexChanged イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub OutdoorTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutdoorTypeComboBox.SelectedIndexChanged

        Try
            ' The event is skipped while Initializing, because Initialize calls
            ' ShowComparableOutdoor itself once the viewer and the combo's data source are set up.
            If Initializing Then Return
            ShowComparableOutdoor()
        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub


    ''' <summary>
    ''' ValueChanged イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub ConditionSheet_ValueChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ValueChangedEventArgs) Handles ConditionSheet.ValueChanged

        Try

            ' Only the Country row is handled. The city list is rebuilt for the new country and
            ' its first city is selected. When the country has no cities, the City cell keeps its
            ' old value.
            Select Case e.Position.Row

                Case ConditionSheetRows.Country
                    ConditionSheet.ManualInput()
                    SetCityComboBox()
                    Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(ConditionSheet(e.Position.Column, ConditionSheetRows.City).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
                    If combo.Items.Count > 0 Then
                        ConditionSheet(e.Position.Column, ConditionSheetRows.City).Value = combo.Items(0).Value
                    End If
            End Select

        Catch ex As Exception
            ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Dor&Dropした際のイベントの処理です。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub SelectedOutdoorSheet_DragDropRange(ByVal sender As Object, ByVal e As DragDropRangeEventArgs) _
        Handles SelectedOutdoorSheet.DragDropRange
        Try
            Array.ForEach(Of GrapeCity.Win.ElTabelle.Range)(e.Item.Range, Sub(r) Return)
            ' Dropping onto the selected sheet acts like the Add button. Dropping onto the
            ' comparable sheet, handled below, acts like Remove.
            AddOutdoorModel()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dor&Dropした際のイベントの処理です。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub ComparableOutdoorSheet_DragDropRange(ByVal sender As Object, ByVal e As DragDropRangeEventArgs) _
    Handles ComparableOutdoorSheet.DragDropRange
        Try
            Array.ForEach(Of GrapeCity.Win.ElTabelle.Range)(e.Item.Range, Sub(r) Return)
            RemoveOutdoorModel()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ブロック選択が発生した時のイベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub Sheet_BlockSelected(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.BlockSelectedEventArgs) Handles SelectedOutdoorSheet.BlockSelected
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 複数数選択が発生した時のイベント
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub Sheet_SelectionSizeChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.SelectionSizeChangedEventArgs) Handles SelectedOutdoorSheet.SelectionSizeChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub AddButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddButton.Click
        Try
            AddOutdoorModel()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクトを取得します。</param>
    ''' <param name="e">イベント情報を取得します。</param>
    Private Sub RemoveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveButton.Click
        Try
            RemoveOutdoorModel()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>初期化を行います。</summary>
    Protected Overrides Sub Initialize()
        ' MyBase.Initialize runs first. The viewer must exist before the outdoor combo is bound,
        ' since ShowComparableOutdoor uses both.
        MyBase.Initialize()

        '設定値の初期化
        InitializeSheetEditor()

        InitializeOutdoorTypeComboBox()

        '室外機コンボボックスの値から比較用の室外機の一覧を表示します。
        ShowComparableOutdoor()

    End Sub


    ''' <summary>設定値の初期化を行います。</summary>
    Private Sub InitializeSheetEditor()
        _selectedOutdoorEditor = New SelectedOutdoorEditor(SelectedOutdoorSheet)
        _comparableOutdoorViewer = New ComparableOutdoorViewer(ComparableOutdoorSheet, Parameter.Equipment)
    End Sub


    ''' <summary>
    ''' 室外機コンボボックスの初期化を行います。
    ''' </summary>
    Private Sub InitializeOutdoorTypeComboBox()

        OutdoorTypeComboBox.DisplayMember = "Name"
        ' The combo's value is the unit kind's No, which ShowComparableOutdoor casts to UnitTypes.
        OutdoorTypeComboBox.ValueMember = "No"

        '室外機リストの初期化
        Dim outdoorUnitKinds As List(Of IUnitKind) = New List(Of IUnitKind)(UnitManager.Instance.GetUsableUnitCollection(Parameter.Equipment))

        '類似モデルを除外
        Dim excludeUnitTypes As UnitTypes() = New UnitTypes() {UnitTypes.Heating, UnitTypes.ColdAndHot, UnitTypes.Cooling}
        ' Keeps each usable kind whose No matches none of Heating, ColdAndHot or Cooling.
        OutdoorTypeComboBox.DataSource = outdoorUnitKinds.FindAll(Function(u)
                                                                      Return Not excludeUnitTypes.Any(Function(type) type = u.No)
                                                                  End Function)

        '初期状態では0ではない最初の室外機の値となる。
        OutdoorTypeComboBox.SelectedValue = Convert.ToInt32(UnitTypes.HyperInverter)

    End Sub

    ''' <summary>
    ''' 比較用室外機一覧の表示を行います。
    ''' </summary>
    Private Sub ShowComparableOutdoor()

        Try

            ' BeginUpdate pauses redrawing while the list is replaced. Finally makes sure
            ' EndUpdate runs even if SetValue throws.
            ComparableOutdoorSheet.BeginUpdate()

            '比較用室外機一覧を取得
            Dim type As UnitTypes = DirectCast(OutdoorTypeComboBox.SelectedValue, UnitTypes)
            _comparableOutdoorViewer.SetValue(type)

            ' In secret mode the other-model column is shown on every refresh. Otherwise it
            ' appears only after the About dialog returns OK.
            If Parameter.IsSecretMode Then
                _comparableOutdoorViewer.ShowOtherModelColumn()
            End If
        Finally
            ComparableOutdoorSheet.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' イベントハンドラーを追加します。
    ''' </summary>
    Private Sub AddEventHandler()
        ' These three sheets, together with the two operation editors wired in Shown, are the edit
        ' sources routed to Control_Changed.
        AddHandler ConditionSheet.ValueChanged, AddressOf Control_Changed
        AddHandler CoolingSettingSheet.ValueChanged, AddressOf Control_Changed
        AddHandler HeatingSettingSheet.ValueChanged, AddressOf Control_Changed

        'シート選択状態に応じてボタン状態制御
        For Each sheet As St.UI.Forms.Control.SettingSheet In New St.UI.Forms.Control.SettingSheet() {SelectedOutdoorSheet, ComparableOutdoorSheet}
            ' Keeps the Add, Remove and Output buttons in step with the selection on both outdoor
            ' sheets.
            AddHandler sheet.BlockSelected, Sub(s, e)
                                                ChangeControlEnabled()
                                            End Sub
            AddHandler sheet.SelectionSizeChanged, Sub(s, e)
                                                       ChangeControlEnabled()
                                                   End Sub
        Next

    End Sub

    ''' <summary>
    ''' ファイルロード処理を行う関数を開始します。
    ''' </summary>
    Private Sub BeginLoadFile()
        Dim dlgt As New MethodInvoker(AddressOf LoadFile)
        ' Runs LoadFile on a thread-pool thread through the delegate's BeginInvoke and returns at
        ' once, which lets Shown open the modal progress dialog.
        dlgt.BeginInvoke(AddressOf EndLoadFile, Nothing)
    End Sub

    ''' <summary>
    ''' ファイルロード処理が役終了した時に発生するイベントを操作します。
    ''' </summary>
    ''' <param name="ar">ファイルロード処理の状態が含まれた IAsyncResult オブジェクトを取得します。</param>
    Private Sub EndLoadFile(ByVal ar As System.IAsyncResult)
    End Sub

    ''' <summary>
    ''' ファイルロード処理を行います。
    ''' </summary>
    Private Sub LoadFile()
        ' Runs off the UI thread and touches no controls directly. It only reports its outcome:
        ' any exception becomes a Failed state carrying the exception instead of escaping the
        ' worker thread.
        Try
            'パラメータファイル読み込み
            LoadParameter()

            'プロジェクトファイル読み込み
            LoadProject()

            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Finished, String.Empty))
        Catch ex As Exception
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Failed, ex))
        End Try
    End Sub

    ''' <summary>
    ''' パラメータを読み込みます。
    ''' </summary>
    Private Sub LoadParameter()
        Dim manager As New Spc.Manager.ParameterManager
        _spcParameter = manager.Read(False)
    End Sub

    ''' <summary>
    ''' プロジェクトファイルを読み込みます。
    ''' </summary>
    Private Sub LoadProject()
        ' The project path is the SPC_Project setting joined to the application path. SaveProject
        ' builds the same path, so reads and writes use one file.
        Dim fileName As String = IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("SPC_Project"))
        Dim manager As New Midarel.Spc.Manager.ProjectManager
        _spcProject = manager.Read(fileName)
    End Sub

    ''' <summary>
    ''' プロジェクトファイルを保存します。
    ''' </summary>
    Private Sub SaveProject()
        Dim fileName As String = IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("SPC_Project"))
        Dim manager As New Midarel.Spc.Manager.ProjectManager
        manager.Write(fileName, _spcProject)
    End Sub


    ''' <summary>
    ''' パターンをロードします。
    ''' </summary>
    Private Sub LoadPattern()

        ' Index 0 holds the string "[New]". TryCast gives Nothing there, and a fresh entity
        ' supplies the defaults.
        Dim pattern As PatternEntity = TryCast(PatternComboBox.SelectedItem, PatternEntity)
        If pattern Is Nothing Then
            pattern = New PatternEntity
        End If

        '項目設定
        ConditionSheet.SetValue(ConditionSheetColumns.Data, ConditionSheetRows.Name, pattern.Name)
        ' An empty country or city, which SetPatternParameter stores for a missing value, falls
        ' back to the first item of that combo.
        If String.IsNullOrEmpty(pattern.Country) Then
            SetSuperiorComboDefaultValue(ConditionSheetColumns.Data, ConditionSheetRows.Country)
        Else
            ConditionSheet.SetValue(ConditionSheetColumns.Data, ConditionSheetRows.Country, pattern.Country)
        End If
        If String.IsNullOrEmpty(pattern.City) Then
            SetSuperiorComboDefaultValue(ConditionSheetColumns.Data, ConditionSheetRows.City)
        Else
            ConditionSheet.SetValue(ConditionSheetColumns.Data, ConditionSheetRows.City, pattern.City)
        End If
        ConditionSheet.SetValue(ConditionSheetColumns.Data, ConditionSheetRows.Item, pattern.Item)

        '温度設定
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.Data, TemperatureSheetRows.Start, pattern.CoolTemperatureStart)
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period, pattern.CoolOperationFrom)
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period, pattern.CoolOperationTo)

        HeatingSettingSheet.SetValue(TemperatureSheetColumns.Data, TemperatureSheetRows.Start, pattern.HeatTemperatureStart)
        HeatingSettingSheet.SetValue(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period, pattern.HeatOperationFrom)
        HeatingSettingSheet.SetValue(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period, pattern.HeatOperationTo)

        '運転時間
        _coolOperationEditor.Load(pattern.CoolOperation)
        _heatOperationEditor.Load(pattern.HeatOperation)

        '完了
        IsSaved = True

    End Sub

    ''' <summary>
    ''' パターンを保存します。
    ''' </summary>
    Private Sub SavePattern()

        Dim pattern As PatternEntity = Nothing

        ' At _patternIndex 0 the item is the "[New]" string, so a new entity is created and
        ' appended to the project. Otherwise the entity shown on the sheets is updated in place.
        If TypeOf PatternComboBox.Items(_patternIndex) Is PatternEntity Then
            pattern = DirectCast(PatternComboBox.Items(_patternIndex), PatternEntity)
        Else
            pattern = New PatternEntity
            _spcProject.Patterns.Add(pattern)
        End If

        '各シートの値をパラメータに格納
        SetPatternParameter(pattern)

        '完了
        IsSaved = True

        '再描画
        SetPatternComboBox()

        '作成したパターンを選択
        PatternComboBox.SelectedItem = pattern

        'ファイル保存
        SaveProject()

    End Sub

    ''' <summary>
    ''' 各シートの値をエンティティに設定します。
    ''' </summary>
    ''' <param name="pattern">パラメータを設定するパターンエンティティ</param>
    Private Sub SetPatternParameter(ByVal pattern As PatternEntity)

        '項目設定格納
        pattern.Name = ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Name)
        ' Null reads become empty strings, which LoadPattern treats as "use the first combo item".
        Dim countryName As String = ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Country)
        pattern.Country = If(countryName Is Nothing, String.Empty, countryName)
        Dim cityNam As String = ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.City)
        pattern.City = If(cityNam Is Nothing, String.Empty, cityNam)
        pattern.Item = ConditionSheet.GetValue(Of Integer)(ConditionSheetColumns.Data, ConditionSheetRows.Item)

        '温度設定
        pattern.CoolTemperatureStart = CoolingSettingSheet.GetValue(Of Integer)(TemperatureSheetColumns.Data, TemperatureSheetRows.Start)
        pattern.CoolOperationFrom = CoolingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period)
        pattern.CoolOperationTo = CoolingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period)

        pattern.HeatTemperatureStart = HeatingSettingSheet.GetValue(Of Integer)(TemperatureSheetColumns.Data, TemperatureSheetRows.Start)
        pattern.HeatOperationFrom = HeatingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period)
        pattern.HeatOperationTo = HeatingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period)

        '運転時間　保存
        _coolOperationEditor.Save(pattern.CoolOperation)
        _heatOperationEditor.Save(pattern.HeatOperation)

    End Sub

    ''' <summary>
    ''' パターン削除を行います。
    ''' </summary>
    Private Sub DeletePattern()
        ' Set here as well as by the caller, so the rebuild and Clear below never prompt to save
        ' the pattern being removed.
        IsSaved = True

        ' Delete is enabled only when SelectedIndex is above 0, so the selected item is a
        ' PatternEntity here.
        Dim pattern As PatternEntity = DirectCast(PatternComboBox.SelectedItem, PatternEntity)
        _spcProject.Patterns.Remove(pattern)
        SetPatternComboBox()
        Clear()
        MainTabControl.SelectedTab = ConditionTabPage
        ' After the reset, the user is returned to the first cell of the condition tab.
        ConditionSheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 0)
    End Sub

    ''' <summary>
    ''' コンポーネントの状態を制御します。
    ''' </summary>
    Private Sub ChangeControlEnabled()

        '削除可否
        DeleteToolStripButton.Enabled = PatternComboBox.SelectedIndex > 0

        '追加可否
        AddButton.Enabled = _comparableOutdoorViewer.CanGet

        '除外可否
        RemoveButton.Enabled = _selectedOutdoorEditor.CanRemove
        ' The output button and its menu item follow RemoveButton, so they are enabled exactly
        ' when the selected-model editor reports CanRemove.
        OpertionOutputToolStripMenuItem.Enabled = RemoveButton.Enabled

        '出力可否
        OutputToolStripButton.Enabled = RemoveButton.Enabled

    End Sub

    ''' <summary>
    ''' カレント履歴が選択しているパターンをコンボ上でも選択状態にします。
    ''' </summary>
    Private Sub SelectCurrentPattern()

        ' With no current history, the combo stays on "[New]". Matching is by name, and Check
        ' rejects duplicate names, so the first match is the only one.
        If CurrentHistory Is Nothing Then Return

        For Each p As PatternEntity In _spcProject.Patterns
            If CurrentHistory.CalculationPattern = p.Name Then
                PatternComboBox.SelectedItem = p
                Return
            End If
        Next

    End Sub

    ''' <summary>国(Country)のコンボボックスを設定します。</summary>
    Private Sub SetCountryComboBox()
        ' The cell's existing editor is refilled and then assigned back, so the sheet picks up the
        ' new items.
        Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.Country).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
        combo.Items.Clear()

        If SpcParameter.Countries IsNot Nothing Then
            ' The parameter's own country list is sorted before it is listed.
            SpcParameter.Countries.Sort() '国名をソート
            For Each country As CountryInformationEntity In SpcParameter.Countries
                Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                item.Content = country.Name
                item.Value = country.Name
                combo.Items.Add(item)
            Next
        End If

        '値を設定
        ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.Country).Editor = combo
    End Sub

    ''' <summary>都市(City)のコンボボックスを設定します。</summary>
    Private Sub SetCityComboBox()
        Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.City).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
        combo.Items.Clear()

        ' The current Country cell value is looked up by name. With no match, the City list stays
        ' empty.
        Dim countryNam As String = ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Country)
        Dim country As CountryInformationEntity = SpcParameter.Countries.GetEntity(countryNam)
        If country IsNot Nothing Then
            country.Cities.Sort() '都市名をソート
            For Each city As CityInformationEntity In country.Cities
                Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                item.Content = city.Name
                item.Value = city.Name
                combo.Items.Add(item)
            Next
        End If

        '値を設定
        ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.City).Editor = combo
    End Sub

    ''' <summary>「項目」のコンボボックスを設定します。</summary>
    Private Sub SetItemComboBox()
        Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.Item).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)

        If SpcParameter.Constant IsNot Nothing Then
            For Each constant As Spc.Entity.CoefficientEntity In SpcParameter.Constant.Coefficients
                Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                item.Content = constant.Name
                ' The name is displayed, but the stored value is the coefficient No, which
                ' SetPatternParameter reads back as an Integer.
                item.Value = constant.No
                combo.Items.Add(item)
            Next
        End If

        '値を設定
        ConditionSheet(ConditionSheetColumns.Data, ConditionSheetRows.Item).Editor = combo
    End Sub

    ''' <summary>温度に関するコンボボックスを設定します。</summary>
    Private Sub SetTemperatureComboBox()

        ' Only enabled temperatures are offered. Each item shows the start in the current unit but
        ' keeps temperature.Start as its value. For example, Start 21 in Celsius shows "21C" and
        ' stores 21. The Fahrenheit display uses one decimal place.
        If SpcParameter.Constant.Cools IsNot Nothing Then

            Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(CoolingSettingSheet(TemperatureSheetColumns.Data, TemperatureSheetRows.Start).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)

            For Each temperature As TemperatureEntity In SpcParameter.Constant.Cools

                '有効な場合だけ、温度設定項目として設定
                If temperature.Enabled Then
                    'スタート温度
                    Dim startingTemperature As String = String.Empty
                    If _temperatureUnit = TemperatureUnits.Celsius Then
                        startingTemperature = String.Format("{0}C", temperature.Start)
                    Else
                        startingTemperature = String.Format("{0:f1}F", Common.Util.ConvertUtils.ToFahrenheit(temperature.Start))
                    End If

                    Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                    item.Content = startingTemperature
                    item.Value = temperature.Start
                    combo.Items.Add(item)
                End If
            Next

            '値を設定
            CoolingSettingSheet(TemperatureSheetColumns.Data, TemperatureSheetRows.Start).Editor = combo

        End If

        ' Same build as the cooling list, applied to the heating sheet from the Heats list.
        If SpcParameter.Constant.Heats IsNot Nothing Then

            Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(HeatingSettingSheet(TemperatureSheetColumns.Data, TemperatureSheetRows.Start).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)

            For Each temperature As TemperatureEntity In SpcParameter.Constant.Heats

                '有効な場合だけ、温度設定項目として設定
                If temperature.Enabled Then
                    'スタート温度
                    Dim startingTemperature As String = String.Empty
                    If _temperatureUnit = TemperatureUnits.Celsius Then
                        startingTemperature = String.Format("{0}C", temperature.Start)
                    Else
                        startingTemperature = String.Format("{0:f1}F", Common.Util.ConvertUtils.ToFahrenheit(temperature.Start))
                    End If

                    Dim item As New GrapeCity.Win.ElTabelle.Editors.ComboItem
                    item.Content = startingTemperature
                    item.Value = temperature.Start

                    combo.Items.Add(item)
                End If
            Next

            '値を設定
            HeatingSettingSheet(TemperatureSheetColumns.Data, TemperatureSheetRows.Start).Editor = combo

        End If
      
    End Sub

    ''' <summary>
    ''' パターンコンボボックスの値を設定します。
    ''' </summary>
    Private Sub SetPatternComboBox()
        ' The list is rebuilt from scratch: position 0 is always "[New]", and pattern i sits at
        ' position i + 1. Setting SelectedIndex raises the selection handler, which is why callers
        ' set IsSaved first.
        PatternComboBox.Items.Clear()
        PatternComboBox.Items.Add("[New]")

        If _spcProject.Patterns IsNot Nothing Then
            For i As Integer = 0 To _spcProject.Patterns.Count - 1
                PatternComboBox.Items.Add(_spcProject.Patterns.Item(i))
            Next
        End If

        PatternComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' 入力値をクリアします。
    ''' </summary>
    Private Sub Clear()

        ' Selecting "[New]" first means a later save appends a pattern instead of overwriting the
        ' one that was on the sheets.
        PatternComboBox.SelectedIndex = 0
        ConditionSheet.SetValue(ConditionSheetColumns.Data, ConditionSheetRows.Name, String.Empty)
        SetSuperiorComboDefaultValue(ConditionSheetColumns.Data, ConditionSheetRows.Country)
        ' SetCityComboBox dereferences Countries, so it is skipped when no country list was
        ' loaded. The city default then comes from whatever items that combo already holds.
        If SpcParameter.Countries IsNot Nothing Then SetCityComboBox()
        SetSuperiorComboDefaultValue(ConditionSheetColumns.Data, ConditionSheetRows.City)
        SetSuperiorComboDefaultValue(ConditionSheetColumns.Data, ConditionSheetRows.Item)

        ' Both period ends get the same timestamp, so the cleared form passes CheckPeriod, which
        ' rejects only From later than To. The starting temperature defaults to 21 on both sheets.
        Dim defaultDate As Date = DateTime.Now
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.Data, TemperatureSheetRows.Start, 21)
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period, defaultDate)
        CoolingSettingSheet.SetValue(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period, defaultDate)
        HeatingSettingSheet.SetValue(TemperatureSheetColumns.Data, TemperatureSheetRows.Start, 21)
        HeatingSettingSheet.SetValue(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period, defaultDate)
        HeatingSettingSheet.SetValue(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period, defaultDate)

        _coolOperationEditor.Clear()
        _heatOperationEditor.Clear()

        '完了
        IsSaved = True

    End Sub

    ''' <summary>
    ''' 入力値のチェックを行います。
    ''' </summary>
    Private Sub Check()

        'パターン名必須
        If String.IsNullOrEmpty(ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Name)) Then
            ' The exception carries the sheet, column and row of the offending cell.
            Throw New InadequateInputException(MessageManager.GetMessage(2301), ConditionSheet, ConditionSheetColumns.Data, ConditionSheetRows.Name)
        End If

        '同名のパターン存在不可
        For Each pattern As PatternEntity In _spcProject.Patterns
            ' The pattern on the sheets is skipped by reference, so re-saving a pattern under its own
            ' name passes. With "[New]" on the sheets, every stored name is checked.
            If Not PatternComboBox.Items(_patternIndex) Is pattern AndAlso ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Name) = pattern.Name Then
                Throw New InadequateInputException(MessageManager.GetMessage(2306), ConditionSheet, ConditionSheetColumns.Data, ConditionSheetRows.Name)
            End If
        Next

        'Operating Time From>To　チェック
        CheckPeriod()

    End Sub

    ''' <summary>
    ''' 出力対象期間のチェックを行います。
    ''' </summary>
    Private Sub CheckPeriod()

        '冷房
        If CoolingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period) > _
            CoolingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period) Then
            ' Equal dates pass; only From strictly after To fails. Example: From and To both set
            ' to the same day pass.
            Throw New InadequateInputException(MessageManager.GetMessage(2302), CoolingSettingSheet, TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period)
        End If

        '暖房
        If HeatingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period) > _
           HeatingSettingSheet.GetValue(Of Date)(TemperatureSheetColumns.PeriodTo, TemperatureSheetRows.Period) Then
            Throw New InadequateInputException(MessageManager.GetMessage(2302), HeatingSettingSheet, TemperatureSheetColumns.PeriodFrom, TemperatureSheetRows.Period)
        End If
    End Sub

    ''' <summary>
    ''' フォルダーブラウザーダイアログのパスを取得します。
    ''' </summary>
    Private Function GetOutputPath() As String

        ' The folder dialog adapter is chosen by culture name. Any result other than OK falls
        ' through to an empty string, which the caller treats as cancelled.
        Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(CultureEntity.Name)
            If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Return dialog.SelectedPath
            End If
        End Using

        Return String.Empty

    End Function

    ''' <summary>
    ''' パターンの出力を行います。
    ''' </summary>
    ''' <param name="path">出力ファイルの保存先</param>
    Private Sub Output(ByVal path As String)

        '進捗状況を表示するダイアログ
        Using dialog As New ProgressDialog With {.Message = MessageManager.GetMessage(1400)}

            'ドキュメント生成準備
            Dim settings As Midarel.Entity.Settings = CreateDummySettings()
            Dim documentController As New DocumentControoler() With {.SynchronizingObject = Me}
            Dim generator As Document.IGenerator = GetGenerator(settings)

            'ドキュメント生成アイベント設定
            AddHandler documentController.ProcessStateChanged, AddressOf dialog.ProcessStateChanged

            '出力ダイアログを表示
            Dim result As DialogResult = dialog.ShowDialog(Me, Sub() documentController.BeginExport(path, generator))
            If result = Windows.Forms.DialogResult.OK Then
                MessageManager.Show(901, MessageBoxButtons.OK, MessageBoxIcon.Information) '出力が完了しました。
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                MessageManager.Show(902, MessageBoxButtons.OK, MessageBoxIcon.Error) '出力を中断しました。
            End If

        End Using

    End Sub

    Private Function CreateDummySettings() As Midarel.Entity.Settings

        ' These settings are assembled only for this export and are not saved. The option setting
        ' comes from Clone of the project options, and its temperature unit is then set to this
        ' dialog's unit.
        Dim settings As New Midarel.Entity.Settings With {.OptionSetting = Parameter.Project.OptionEntity.Clone}

        settings.OptionSetting.View.TemperatureUnit = _temperatureUnit

        ' Default outdoor temperatures are looked up from the equipment frequency and customer,
        ' the project vendor, this dialog's unit and the professional-mode flag. The standard
        ' cooling and heating values go into the system settings.
        Dim temperature As DefaultsOutdoorEntity = New TemperatureDefaultsManager().GetDefault(TemperatureSourceCondition.Create(Parameter.Equipment.Frequency, Parameter.Equipment.Customer, Parameter.Project.Vendor, _temperatureUnit, Parameter.IsProfessionalMode)).Outdoor
        settings.SystemSetting.CoolingTemperature = temperature.Cooling.Standard
        settings.SystemSetting.HeatingTemperature = temperature.Heating.Standard

        settings.SystemSetting.PropertyName = ConditionSheet.GetValue(Of String)(ConditionSheetColumns.Data, ConditionSheetRows.Name)
        settings.Frequency = Parameter.Equipment.Frequency

        ' One outdoor setting is added per selected model pair, in the editor's order. Each is
        ' numbered by GetNewUnitNo before it is added.
        For Each [set] As ComparablePair In _selectedOutdoorEditor.GetAllModels
            Dim outdoor As New Midarel.Entity.OutdoorSetting With {.No = settings.OutdoorSettings.GetNewUnitNo}
            outdoor.UnitType = [set].Capacity.UnitType
            outdoor.CapacityNo = [set].Capacity.No
            settings.OutdoorSettings.Add(outdoor)
        Next

        Return settings

    End Function

    Private Function GetGenerator(ByVal settings As Midarel.Entity.Settings) As Document.IGenerator
        ' Built from the current sheets rather than from the stored pattern, so the export
        ' reflects unsaved edits too.
        Dim pattern As New PatternEntity
        SetPatternParameter(pattern)
        Return New Midarel.St.Document.GeneratorFactory().Create(New St.Entity.OutputPatternEntity() {}, settings, Parameter.Equipment, Nothing, Nothing, Nothing, pattern, Parameter.IsSecretMode)
    End Function

    ''' <summary>
    ''' 前処理
    ''' </summary>
    ''' <returns>実行結果:True(成功 OR やり直し),False(失敗)</returns>
    ''' <remarks>未保存の場合は保存する</remarks>
    Private Function Pretreatment() As Boolean

        ' Returns True at once, without prompting, when nothing is unsaved.
        If IsSaved Then Return True

        Select Case MessageManager.Show(2304, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question) '確認メッセージ表示
            Case Windows.Forms.DialogResult.Yes
                ' On Yes, Check can throw InadequateInputException. That leaves IsSaved False and
                ' propagates to the caller instead of returning; FormClosing turns it into a
                ' cancelled close.
                Check()
                SavePattern()

            Case Windows.Forms.DialogResult.No
                ' On No, the edits are dropped by marking them saved. Whatever the caller does
                ' next then overwrites the sheets.
                IsSaved = True '破棄

            Case Windows.Forms.DialogResult.Cancel
                Return False '未処理
        End Select

        Return True '成功

    End Function

    ''' <summary>
    ''' ProcessStateChangedイベントを発生させます。
    ''' </summary>
    ''' <remarks>非同期の場合、InvokeRequired=Trueとなるため、スレッド間(UI-非同期部分)のデータ連携はこのInvokeで行う・・・以後すべてのInvokeイベントで重要事項</remarks>
    Protected Sub OnProcessStateChanged(ByVal e As ProcessStateChangedEventArgs)
        ' Invoke runs the delegate on the form's UI thread and waits for it, which LoadFile needs
        ' because it calls this from a worker thread. With no delegate assigned, the report is
        ' dropped.
        If _proocessStateChanged IsNot Nothing Then
            Invoke(_proocessStateChanged, Me, e)
        End If
    End Sub

    ''' <summary>
    ''' 室外機を追加します。
    ''' </summary>
    Private Sub AddOutdoorModel()
        ' Copies the models selected in the comparable list into the selected-model editor, then
        ' refreshes the buttons, since CanGet and CanRemove may have changed.
        _selectedOutdoorEditor.Add(_comparableOutdoorViewer.GetSelectedModels)
        ChangeControlEnabled()
    End Sub

    ''' <summary>
    ''' 室外機を除外します。
    ''' </summary>
    Private Sub RemoveOutdoorModel()
        ' Removes the selected entries from the selected-model editor, then refreshes the buttons
        ' for the new state.
        _selectedOutdoorEditor.Remove()
        ChangeControlEnabled()
    End Sub

    ''' <summary>
    ''' 拡張コンボボックスのデフォルト値を設定します。
    ''' </summary>
    ''' <param name="columnIndex">対象の列インデックス</param>
    ''' <param name="rowIndex">対象の行インデックス</param>
    Private Sub SetSuperiorComboDefaultValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        ConditionSheet.SetValue(columnIndex, rowIndex, GetSuperiorComboDefaultValue(columnIndex, rowIndex))
    End Sub

    ''' <summary>
    ''' 拡張コンボボックスのデフォルト値を取得します。
    ''' </summary>
    ''' <param name="columnIndex">対象の列インデックス</param>
    ''' <param name="rowIndex">対象の行インデックス</param>
    Private Function GetSuperiorComboDefaultValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Object
        ' Works only on cells whose editor is a SuperiorComboEditor. An empty combo gives Nothing,
        ' so the cell is cleared rather than failing.
        Dim combo As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = TryCast(ConditionSheet(columnIndex, rowIndex).Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
        If combo Is Nothing Then Throw New ArgumentException("拡張コンボボックスが設定されたセルではありません。")
        If combo.Items.Count = 0 Then Return Nothing
        Return combo.Items(0).Value
    End Function

#Region "列挙"

    ''' <summary>
    ''' 温度シートの列を表す値を定義します。
    ''' </summary>
    Private Enum TemperatureSheetColumns
        ''' <summary>
        ''' Column indexes on the cooling and heating sheets. PeriodTo is 3, not 2, so From and To
        ''' are not adjacent columns.
        ''' </summary>
        Data = 0
        PeriodFrom = 1
        PeriodTo = 3
    End Enum

    ''' <summary>
    ''' 温度シートの行を表す値を定義します。
    ''' </summary>
    Private Enum TemperatureSheetRows
        ''' <summary>
        ''' Start is row 0 and Period is row 1 on both temperature sheets.
        ''' </summary>
        Start
        Period
    End Enum

    ''' <summary>
    ''' 条件シートの列位置を表す列挙体を定義します。
    ''' </summary>
    Private Enum ConditionSheetColumns
        ''' <summary>項目列</summary>
        Data
    End Enum

    ''' <summary>
    ''' 条件シートの列位置を表す列挙体を定義します。
    ''' </summary>
    Private Enum ConditionSheetRows
        ''' <summary>項目行</summary>
        Name
        ''' <summary>
        ''' Numbering follows Name = 0, so Country is row 1, City row 2 and Item row 3.
        ''' </summary>
        Country
        City
        Item
    End Enum

#End Region

End Class
