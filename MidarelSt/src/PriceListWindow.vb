' Shows product prices in grid sheets, one per tab page, and acts as the view for
' PriceListPresenter: menu and tab events call the presenter, and the presenter calls back through
' the IPriceListView members to fill sheets, add type sub-tabs or show messages. A tab page gets
' its sheet only when the presenter first returns data for it, and that sheet's presence is what
' marks the page as already loaded. Unsaved state is held in the enabled state of the Save button
' and menu item. Sheet edits and imports clear it, while Initialize and a completed save set it.
' Initialize must run after ProjectGuid and SelectedModelNames are assigned, because it builds the
' presenter from them.
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Price
Imports Midarel.St.Price.Models
Imports Midarel.St.Price.Presenter
Imports Midarel.St.Price.Views
Imports Midarel.St.Price.ViewModels
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Manager

Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors

' 製品代価表画面
Public Class PriceListWindow
    Inherits BaseWindow
    Implements IPriceListView

#Region "列挙型"

    ''' <summary>
    ''' タブインデックス
    ''' </summary>
    Private Enum MainTabIndex As Integer
        ''' <summary>
        ''' Values run from 0 to 7 in this order and are compared directly with
        ''' MainTabControl.SelectedIndex, so they must follow the order of the main tab pages.
        ''' Reordering either one sends a tab to the wrong category.
        ''' </summary>
        All         ' ALL
        Outdoor     ' Outdoor
        Indoor      ' indoor
        TShape      ' Outdoor Connection Kits 
        Joint       ' Y-joints
        Header      ' Header
        Accessories ' Accessories
        Bms         ' Central Control Devices
    End Enum

    ''' <summary>
    ''' シート列インデックス
    ''' </summary>
    Private Enum SheetColumnIndex
        ''' <summary>
        ''' Values 0 to 4 address the sheet's columns and match the order of the field names bound
        ''' in InitializeSheetBinding. The template's columns are expected to follow this order.
        ''' </summary>
        Category
        Type
        ModelName
        Horsepower
        Price
    End Enum

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent の呼び出しの後で初期化処理を追加します。

    End Sub

#End Region

#Region "保存済みフラグ"

    ''' <summary>
    ''' Hidden from the designer's property grid. There is no backing field: the saved flag is read
    ''' from, and written to, the enabled state of the two save controls.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Overrides Property IsSaved() As Boolean
        Get
            Return Not SaveToolStripButton.Enabled
        End Get
        Set
            ' Marking the form unsaved enables both Save controls, and marking it saved disables
            ' them, so the button and the menu item always agree.
            SaveToolStripButton.Enabled = Not Value
            FileSaveToolStripMenuItem.Enabled = Not Value
        End Set
    End Property

#End Region

#Region "プロジェクト固有のプロパティ"

    ''' <summary>
    ''' プロジェクトGuid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ProjectGuid() As String = String.Empty

    ''' <summary>
    ''' 選択中の機種名前コレクション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedModelNames() As IEnumerable(Of String)

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' Form Closing
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub PriceListWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Nothing is pending, so the form closes without asking.
            If Me.IsSaved Then Return

            ' Yes saves and then lets the form close, No closes and drops the edits, and Cancel
            ' keeps the form open.
            Select Case MessageManager.Show(3311, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Cancel
                    ' Cancel 選択時、画面を閉じるをキャンセル
                    e.Cancel = True
                Case DialogResult.Yes
                    _presenter.Save()
                Case DialogResult.No
                    ' nop
            End Select
        Catch ex As Exception
            ' If the save or the prompt throws, closing is cancelled so that unsaved prices are
            ' not lost with the window.
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Save
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSaveToolStripMenuItem.Click
        ' Routes the menu command through the toolbar button's Click handler, so both controls
        ' share one save path and its error handling.
        SaveToolStripButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Import Price List
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub FilePriceListImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilePriceListImportToolStripMenuItem.Click
        Try
            _presenter.Import()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Export Price List
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub FilePriceListExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilePriceListExportToolStripMenuItem.Click
        Try
            ' Moves focus off any sheet first, so a cell still being edited is ended before the
            ' presenter reads the data. The same step comes before Save.
            MainTabControl.Focus()
            ' 登録されているオプション・付属品を全てのシートに書き出す
            Dim optionals = (New Manager.OptionalAccessoryManager).GetCollection
            Dim unitMgr = Manager.UnitManager.Instance

            ' Answers whether a unit number is usable for the current equipment. The usable-unit
            ' collection is fetched again and scanned in full on every call, and the result is
            ' True on the first unit whose No equals the target.
            Dim existsUsableUnit As Predicate(Of Integer) = Function(target As Integer) As Boolean
                                                                For Each u As Entity.IUnitKind In unitMgr.GetUsableUnitCollection(Me.Parameter.Equipment)
                                                                    If u.No = target Then
                                                                        Return True
                                                                    End If
                                                                Next
                                                                Return False
                                                            End Function

            ' The equipment, the full optional-accessory collection and the usability test are
            ' passed together, so the presenter decides what each exported sheet contains.
            _presenter.Export(Me.Parameter.Equipment, optionals, existsUsableUnit)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exit Price List
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Version
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub HelpAboutToolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolToolStripMenuItem.Click
        Me.ShowVersionDialog()
    End Sub

    ''' <summary>
    ''' Save
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Try
            MainTabControl.Focus()
            _presenter.Save()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Main Tab
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub MainTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTabControl.SelectedIndexChanged
        Try
            Dim category As DeviceCategory

            ' The top-level tabs map straight to a category. Indoor and Outdoor instead hand off
            ' to their sub-tab handlers, because what they show depends on which sub-tab is
            ' selected.
            Select Case MainTabControl.SelectedIndex
                Case MainTabIndex.All : category = DeviceCategory.All
                Case MainTabIndex.TShape : category = DeviceCategory.TShape
                Case MainTabIndex.Joint : category = DeviceCategory.Joint
                Case MainTabIndex.Header : category = DeviceCategory.Header
                Case MainTabIndex.Accessories : category = DeviceCategory.Accessories
                Case MainTabIndex.Bms : category = DeviceCategory.Bms
                Case MainTabIndex.Indoor
                    Me.IndoorTabControl_SelectedIndexChanged(sender, e)
                    Exit Sub
                Case MainTabIndex.Outdoor
                    Me.OutdoorTabControl_SelectedIndexChanged(sender, e)
                    Exit Sub
            End Select

            ' A sheet already on the page means its data was loaded before, so switching back to a
            ' tab does not query again or throw away the edits shown there.
            If Me.GetSheetInTabPage(MainTabControl.SelectedTab) Is Nothing Then
                _presenter.Extract(category)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Indoor Tab
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub IndoorTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndoorTabControl.SelectedIndexChanged
        Try
            Me.SubTabControl_SelectedIndexChanged(Me.IndoorTabControl, DeviceCategory.Indoor)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Outdoor Tab
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub OutdoorTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorTabControl.SelectedIndexChanged
        Try
            Me.SubTabControl_SelectedIndexChanged(Me.OutdoorTabControl, DeviceCategory.Outdoor)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sub Tab
    ''' </summary>
    ''' <param name="tabControl">Tab Control</param>
    ''' <param name="category">Category</param>
    ''' <remarks></remarks>
    Private Sub SubTabControl_SelectedIndexChanged(ByVal tabControl As TabControl, ByVal category As DeviceCategory)
        ' サブカテゴリ一覧を取得
        If tabControl.TabPages.Count = 1 Then
            ' A sub-tab control that holds only its "All" page has not yet received its type
            ' pages, so the presenter is asked for them once. It answers through
            ' ShowTypeOfCategory.
            _presenter.RequestTypeOfCategory(category)
        End If

        ' シートが一覧取得済みの場合、データの取得は行わない
        If Me.GetSheetInTabPage(tabControl.SelectedTab) IsNot Nothing Then
            ' This page was loaded before, so nothing is fetched and its current rows stay as they
            ' are.
            Return
        End If

        ' Index 0 is the "All" sub-tab, which lists every type in the category. Any other page
        ' asks for one type by its caption, which AddTypeTabPage set to the type name.
        If tabControl.SelectedIndex = 0 Then
            _presenter.Extract(category)
        Else
            _presenter.Extract(category, tabControl.SelectedTab.Text)
        End If
    End Sub

    ''' <summary>
    ''' Value Changed
    ''' </summary>
    ''' <param name="sender">送信元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Private Sub Sheet_ValueChanged(ByVal sender As Object, ByVal e As ValueChangedEventArgs)
        ' Any cell change marks the window unsaved, which enables both Save controls and makes
        ' closing ask first.
        Me.IsSaved = False
    End Sub

#End Region

#Region "初期化処理"

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' The presenter is built from ProjectGuid and SelectedModelNames, so both must be set
        ' before the form initializes. _presenter stays Nothing until this line runs.
        _presenter = New PriceListPresenter(Me, GatewayFactory.Create(Me.ProjectGuid), Me.SelectedModelNames)
        _presenter.Initialize()

        ' Set after presenter initialization, so any ValueChanged raised while the first data was
        ' loaded does not leave the form marked as unsaved.
        Me.IsSaved = True
    End Sub

#End Region

#Region "IPriceListView"

    ''' <summary>
    ''' Show List
    ''' </summary>
    ''' <param name="list"></param>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowList(ByVal list As System.ComponentModel.BindingList(Of Midarel.St.Price.ViewModels.PriceListViewModel)) Implements Midarel.St.Price.Views.IPriceListView.ShowList
        ' The list with no category always goes to the top-level All page, whose sheet shows the
        ' Category column.
        Me.SetDataSource(list, Me.AllTabPage, DeviceCategory.All, String.Empty)
    End Sub

    ''' <summary>
    ''' Show List
    ''' </summary>
    ''' <param name="list"></param>
    ''' <param name="category"></param>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowList(ByVal list As System.ComponentModel.BindingList(Of Midarel.St.Price.ViewModels.PriceListViewModel), ByVal category As DeviceCategory) Implements IPriceListView.ShowList
        Dim tabPage As TabPage = Nothing
        ' Indoor and Outdoor fill the "All" page of their own sub-tab control, and the other
        ' categories fill their top-level page.
        Select Case category
            Case DeviceCategory.Indoor : tabPage = Me.IndoorAllTabPage
            Case DeviceCategory.Outdoor : tabPage = Me.OutdoorAllTabPage
            Case DeviceCategory.TShape : tabPage = Me.TShapeTabPage
            Case DeviceCategory.Joint : tabPage = Me.JointTabPage
            Case DeviceCategory.Header : tabPage = Me.HeaderTabPage
            Case DeviceCategory.Accessories : tabPage = Me.AccessoriesTabPage
            Case DeviceCategory.Bms : tabPage = Me.BmsTabPage
        End Select

        Me.SetDataSource(list, tabPage, category, String.Empty)
    End Sub

    ''' <summary>
    ''' Show List
    ''' </summary>
    ''' <param name="list"></param>
    ''' <param name="category"></param>
    ''' <param name="type"></param>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowList(ByVal list As System.ComponentModel.BindingList(Of Midarel.St.Price.ViewModels.PriceListViewModel), ByVal category As DeviceCategory, ByVal type As String) Implements IPriceListView.ShowList
        ' TabPages(type) looks a page up by its Name key, which AddTypeTabPage set to the type
        ' string. Any category other than Indoor is looked up in the Outdoor control.
        Dim tabPage As TabPage = If(category = DeviceCategory.Indoor, Me.IndoorTabControl, Me.OutdoorTabControl).TabPages(type)

        Me.SetDataSource(list, tabPage, category, type)
    End Sub

    ''' <summary>
    ''' Set Data Source
    ''' </summary>
    ''' <param name="list"></param>
    ''' <param name="tabPage"></param>
    ''' <param name="category"></param>
    ''' <param name="type"></param>
    ''' <remarks></remarks>
    Private Sub SetDataSource(ByVal list As System.ComponentModel.BindingList(Of Midarel.St.Price.ViewModels.PriceListViewModel), ByVal tabPage As TabPage, ByVal category As DeviceCategory, ByVal type As String)
        ' The sheet is created on the first call for a page. Later calls only rebind the existing
        ' sheet to the new list.
        Dim sheet As SettingSheet = Me.GetSheetInTabPage(tabPage)
        If sheet Is Nothing Then
            sheet = Me.AddSheet(tabPage, category, type)
        End If

        ' BeginUpdate holds back repainting while the data source changes. Finally makes sure
        ' EndUpdate still runs if binding throws, so the sheet is not left frozen.
        Try
            sheet.BeginUpdate()

            sheet.DataSource = list
        Finally
            sheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Show Type Of Category
    ''' </summary>
    ''' <param name="types"></param>
    ''' <param name="category"></param>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowTypeOfCategory(ByVal types As System.Collections.Generic.IEnumerable(Of String), ByVal category As Midarel.St.Price.DeviceCategory) Implements Midarel.St.Price.Views.IPriceListView.ShowTypeOfCategory
        ' Every category other than Indoor adds its pages to the Outdoor sub-tab control.
        Dim tabControl As BasicTabControl = If(category = DeviceCategory.Indoor, Me.IndoorTabControl, Me.OutdoorTabControl)

        For Each type As String In types
            Me.AddTypeTabPage(tabControl, type)
        Next
    End Sub

    ''' <summary>
    ''' Add Type Tab Page
    ''' </summary>
    ''' <param name="tabControl">Tab Control</param>
    ''' <param name="type">Type</param>
    ''' <remarks></remarks>
    Private Sub AddTypeTabPage(ByVal tabControl As TabControl, ByVal type As String)
        ' The type string serves as caption and as Name, so it can be read back from
        ' SelectedTab.Text and found through TabPages(type).
        Dim tabPage As New TabPage(type) With {
            .Name = type,
            .Padding = New Padding(3)
        }

        tabControl.TabPages.Add(tabPage)
    End Sub

    ''' <summary>
    ''' Remove Type Tab Pages
    ''' </summary>
    ''' <param name="tabControl">Tab Control</param>
    ''' <remarks></remarks>
    Private Sub RemoveTypeTabPages(ByVal tabControl As TabControl)
        Dim removedCount As Integer = 0

        ' Each removal moves the later pages down one place, so subtracting removedCount always
        ' points at index 1. With 4 pages, i runs 1 to 3 and removes index 1 three times, leaving
        ' only the "All" page at index 0. The upper bound is read once, before the loop starts.
        For i As Integer = 1 To tabControl.TabPages.Count - 1
            Dim tabPage As TabPage = tabControl.TabPages(i - removedCount)

            tabControl.TabPages.Remove(tabPage)


            tabPage.Dispose()
            removedCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Add Sheet
    ''' </summary>
    ''' <param name="tabPage">Tab Page</param>
    ''' <param name="category">Category</param>
    ''' <param name="type">Type</param>
    ''' <remarks></remarks>
    Private Function AddSheet(ByVal tabPage As TabPage, ByVal category As DeviceCategory, ByVal type As String) As SettingSheet
        ' Each sheet loads its layout afresh from the template file named in the app settings,
        ' resolved against the application folder. The column setup below therefore starts from
        ' the template's original captions every time.
        Dim templatePath = IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("PriceListSheetTemplate"))
        Dim sheet As New SettingSheet()
        sheet.Load(templatePath)
        sheet.MessageManager = Me.MessageManager

        ' The handler is wired on the Sheet base type. RemoveSheet disposes the sheet without
        ' unwiring it.
        AddHandler CType(sheet, Sheet).ValueChanged, AddressOf Sheet_ValueChanged

        ' バインド設定
        Me.InitializeSheetBinding(sheet)
        ' 表示設定
        Me.InitializeSheetAppearance(sheet)
        ' スタイル設定
        Me.InitializeSheetEditor(sheet)
        ' 列設定
        Me.InitializeSheetColumns(sheet, category, type)

        ' Once it is added as the page's first control, GetSheetInTabPage finds this sheet and the
        ' page counts as loaded.
        tabPage.Controls.Add(sheet)

        Return sheet
    End Function

    ''' <summary>
    ''' Remove Sheet
    ''' </summary>
    ''' <param name="tabPage">Tab Page</param>
    ''' <remarks></remarks>
    Private Sub RemoveSheet(ByVal tabPage As TabPage)
        Dim sheet As SettingSheet = Me.GetSheetInTabPage(tabPage)
        If sheet Is Nothing Then Return

        tabPage.Controls.Remove(sheet)

        sheet.Dispose()
    End Sub

    ''' <summary>
    ''' Initialize Sheet Binding
    ''' </summary>
    ''' <param name="sheet">Sheet</param>
    ''' <remarks></remarks>
    Private Sub InitializeSheetBinding(ByVal sheet As SettingSheet)
        ' Column i is bound to property fields(i) of PriceListViewModel. The order must match
        ' SheetColumnIndex.
        Dim fields As String() = {"Category", "Type", "ModelName", "Horsepower", "Price"}
        For i As Integer = 0 To fields.Length - 1
            CType(sheet, Sheet).Columns(i).DataField = fields(i)
        Next
    End Sub

    ''' <summary>
    ''' Initialize Sheet Appearance
    ''' </summary>
    ''' <param name="sheet">Sheet</param>
    ''' <remarks></remarks>
    Private Sub InitializeSheetAppearance(ByVal sheet As SettingSheet)
        CType(sheet, Sheet).Dock = DockStyle.Fill
        CType(sheet, Sheet).Font = Font
        CType(sheet, Sheet).ColumnHeaders.Font = Font
        CType(sheet, Sheet).RowHeaders.Font = Font
        ' Every row is given a fixed height of 22.
        CType(sheet, Sheet).Rows.SetAllRowsHeight(22)
    End Sub

    ''' <summary>
    ''' Initialize Sheet Editor
    ''' </summary>
    ''' <param name="sheet">Sheet</param>
    ''' <remarks></remarks>
    Private Sub InitializeSheetEditor(ByVal sheet As SettingSheet)
        ' カテゴリセルコンボボックス
        Dim combo As SuperiorComboEditor = CType(sheet.Columns(SheetColumnIndex.Category).Editor, SuperiorComboEditor)

        ' Each combo entry shows message matchKey plus the category's numeric value: a category
        ' whose value is 2 shows message 3303. The item's Value is that same number, so the cell
        ' stores the category as an integer.
        Dim matchKey As Integer = 3301
        For Each category As DeviceCategory In [Enum].GetValues(GetType(DeviceCategory))
            ' All only filters the list and is never a row's category (3301 + All would be message 3309).
            If category = DeviceCategory.All Then Continue For
            Dim item As New ComboItem() With {
                .Content = MessageManager.GetMessage(matchKey + category),
                .Value = Convert.ToInt32(category)
            }
            combo.Items.Add(item)
        Next

        sheet.Columns(SheetColumnIndex.Category).Editor = combo

        '金額セルエディタ
        Dim numberEditor As NumberEditor = CType(sheet.Columns(SheetColumnIndex.Price).Editor, NumberEditor)

        ' Price cells accept any value from 0 upward and reject negatives. The editor is written
        ' back to the column after its limits are set.
        numberEditor.MinValue = 0
        numberEditor.MaxValue = Decimal.MaxValue

        sheet.Columns(SheetColumnIndex.Price).Editor = numberEditor
    End Sub

    ''' <summary>
    ''' Initialize Sheet Columns
    ''' </summary>
    ''' <param name="sheet">Sheet</param>
    ''' <param name="category">Category</param>
    ''' <param name="type">Type</param>
    ''' <remarks></remarks>
    Private Sub InitializeSheetColumns(ByVal sheet As SettingSheet, ByVal category As DeviceCategory, ByVal type As String)
        ' カテゴリ列の表示非表示
        CType(sheet, Sheet).Columns(SheetColumnIndex.Category).Hidden = Not Me.ContainsCategory(category)
        ' 馬力列の表示非表示
        CType(sheet, Sheet).Columns(SheetColumnIndex.Horsepower).Hidden = Not Me.ContainsHorsepower(category)
        ' 機種区分列の表示非表示
        CType(sheet, Sheet).Columns(SheetColumnIndex.Type).Hidden = Not Me.ContainsType(type)
        ' The currency unit comes from Parameter.Settings when it exists, and otherwise from the
        ' project's option entity. It is appended to the template caption, so "Price" with unit
        ' "USD" becomes "Price(USD)".
        Dim unit As String = If(Parameter.Settings IsNot Nothing,
                                Parameter.Settings.OptionSetting.View.CurrencyUnit,
                                Parameter.Project.OptionEntity.View.CurrencyUnit)
        ' 価格ラベル表示（通貨単位を付加）
        CType(sheet, Sheet).ColumnHeaders(SheetColumnIndex.Price).Caption = String.Format("{0}({1})", CType(sheet, Sheet).ColumnHeaders(SheetColumnIndex.Price).Caption, unit)

    End Sub

    ''' <summary>
    ''' Contains Category
    ''' </summary>
    ''' <param name="category"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContainsCategory(ByVal category As Price.DeviceCategory) As Boolean
        ' Only the All tab mixes categories, so only its sheet shows the Category column.
        Return category = DeviceCategory.All
    End Function

    ''' <summary>
    ''' Contains Horsepower
    ''' </summary>
    ''' <param name="category">Category</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContainsHorsepower(ByVal category As DeviceCategory) As Boolean
        ' Horsepower is shown only for Outdoor and Indoor units.
        Return category = DeviceCategory.Outdoor OrElse category = DeviceCategory.Indoor
    End Function

    ''' <summary>
    ''' Contains Type
    ''' </summary>
    ''' <param name="type">Type</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContainsType(ByVal type As String) As Boolean
        ' An empty or null type means the sheet lists several types, so the Type column is shown.
        ' A per-type page hides it, because every row there has the same type.
        Return String.IsNullOrEmpty(type)
    End Function

    ''' <summary>
    ''' Get Sheet In Tab Page
    ''' </summary>
    ''' <param name="tabPage">Tab Page</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSheetInTabPage(ByVal tabPage As TabPage) As SettingSheet
        ' An empty page means it has not been loaded yet. Otherwise the first control is cast to
        ' SettingSheet, which assumes AddSheet is the only code that adds controls to these pages.
        If tabPage.Controls.Count = 0 Then
            Return Nothing
        Else
            Return CType(tabPage.Controls(0), SettingSheet)
        End If
    End Function

    ''' <summary>
    ''' Get Import File Path
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _GetImportFilePath() As String Implements IPriceListView.GetImportFilePath

        ' The user first confirms the import with message 3313. Declining that prompt or the file
        ' dialog returns an empty string instead of a path.
        If MessageManager.Show(3313, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then
            Return String.Empty
        End If

        Using dialog As New OpenFileDialog()
            ' Only .xls and .xlsx workbooks are offered.
            dialog.Filter = "Import Price List(*.xls;*.xlsx)|*.xls;*.xlsx"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return String.Empty
            End If

            Return dialog.FileName
        End Using

    End Function

    ''' <summary>
    ''' Show Import Error Message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowImportErrorMessage() Implements IPriceListView.ShowImportErrorMessage
        MessageManager.Show(3310, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Show Import Completed Message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowImportCompletedMessage() Implements IPriceListView.ShowImportCompletedMessage
        ' After the import is reported, the form returns to the first main tab and discards its
        ' cached views. The Indoor and Outdoor type pages and the listed pages' sheets are
        ' removed, so selecting those tabs later loads the imported data again.
        MessageManager.Show(3309, MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' インデックスを全てのタブに
        Me.MainTabControl.SelectedIndex = 0
        ' Removing the type pages also makes each sub-tab control hold only its "All" page again,
        ' so the next selection asks the presenter for the type list once more.
        For Each tabControl As TabControl In {Me.IndoorTabControl, Me.OutdoorTabControl}
            Me.RemoveTypeTabPages(tabControl)
        Next

        ' RemoveSheet skips pages that have no sheet, so pages that were never opened are simply
        ' passed over.
        For Each tabPage As TabPage In {Me.IndoorAllTabPage, Me.OutdoorAllTabPage, Me.TShapeTabPage, Me.JointTabPage, Me.HeaderTabPage, Me.AccessoriesTabPage, Me.BmsTabPage}
            Me.RemoveSheet(tabPage)
        Next

        ' The imported prices are not stored yet, so the form is marked unsaved and closing will
        ' prompt.
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' Get Export File Path
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _GetExportFilePath() As String Implements IPriceListView.GetExportFilePath
        ' Returns an empty string when the user cancels the dialog, and otherwise the chosen path.
        Using dialog As New SaveFileDialog()
            dialog.Filter = "Export Price List(*.xls;*.xlsx)|*.xls;*.xlsx"
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return String.Empty
            End If

            Return dialog.FileName
        End Using
    End Function

    ''' <summary>
    ''' Show Export Completed Message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowExportCompletedMessage() Implements IPriceListView.ShowExportCompletedMessage
        MessageManager.Show(3312, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Show Save Completed Message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PriceListView_ShowSaveCompletedMessage() Implements IPriceListView.ShowSaveCompletedMessage
        ' No message box is shown on save; completion only marks the form as saved, which disables
        ' both save controls.
        Me.IsSaved = True
    End Sub

#End Region

#Region "メンバー変数"

    ''' <summary>
    ''' Set in Initialize. Every event handler and close prompt that saves, imports or extracts goes
    ''' through this instance.
    ''' </summary>
    Private _presenter As Price.Presenter.PriceListPresenter

#End Region

End Class
