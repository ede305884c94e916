' Builds spreadsheet sheet layouts one block at a time. Each block takes the template cells filed
' under its name from the template sheets and shifts them down by the row offset that earlier
' blocks left for the same sheet. A subclass then fills each template cell that has an ID, and may
' turn it into several cells or none. Blocks form a chain through the base block given to the
' constructor. GetLayout runs the earlier block first, so its offsets are already in the shared
' OffsetDictionary when this block reads them, and then merges the results sheet by sheet.
' HeaderBlock, QuantityBlock and ProjectBlock fill in logos and dates, one row per product total,
' and project settings.
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Imports VALRIVIA.Framework.Util

Namespace Document.Block
    ''' <summary>
    ''' 単一レイアウト表示の設定と取得するインタフェースです。
    ''' </summary>
    Public MustInherit Class AbstractBlock
        Implements ILayoutBuilder

        ''' <summary>
        ''' Earlier block in the chain; this block's cells are appended to its sheets. Nothing makes
        ''' this block the first in the chain.
        ''' </summary>
        Private _baseBlock As ILayoutBuilder
        ''' <summary>
        ''' Template sheets, each holding cells for several blocks; Create keeps only the cells
        ''' filed under BlockName.
        ''' </summary>
        Private _baseLayouts As IEnumerable(Of SheetLayoutEntity)
        ''' <summary>
        ''' Shared by the blocks of one chain, so a row offset stored here by one block moves the
        ''' cells of the next block on that sheet.
        ''' </summary>
        Private _offsetDirectory As OffsetDictionary
        ''' <summary>
        ''' The unit, numeric, pipe and currency helpers all read this and nothing sets a default,
        ''' so it must be assigned before any of them runs.
        ''' </summary>
        Private _viewSetting As Midarel.Entity.ViewOptionEntity
        ''' <summary>
        ''' Defaults to Excel; GetCurrencyFormat chooses between a number format and a composite
        ''' format pattern from this value.
        ''' </summary>
        Private _ExportType As ExportType = ExportType.Excel

        ''' <summary>
        ''' ブロック名を取得します。
        ''' </summary>
        Public MustOverride ReadOnly Property BlockName As String
        ''' <summary>
        ''' オーバーライドされたとき、要素を作成します。
        ''' </summary>
        ''' <param name="source">取り込み元となる要素を指定します。</param>
        ''' <returns></returns>
        Protected MustOverride Function CreateCellItem(source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)

        Protected ReadOnly Property BaseLayouts As IEnumerable(Of SheetLayoutEntity)
            Get
                Return _baseLayouts
            End Get
        End Property
        ''' <summary>
        ''' 単一レイアウト表示の設定を取得または設定します。
        ''' </summary>
        Public Property ViewSetting As Midarel.Entity.ViewOptionEntity
            Get
                Return _viewSetting
            End Get
            Set(value As Midarel.Entity.ViewOptionEntity)
                _viewSetting = value
            End Set
        End Property

        ''' <summary>
        ''' 出力タイプを取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ExportType As ExportType
            Get
                Return _ExportType
            End Get
            Set(ByVal value As ExportType)
                _ExportType = value
            End Set
        End Property

        ''' <summary>
        ''' インスタンス化する際の基底データを指定します。
        ''' </summary>
        ''' <param name="baseBlock">取り込みたい基底のブロックを指定します。</param>
        ''' <param name="baseLayouts">レイアウトの原紙となる基底コレクションを指定します。</param>
        ''' <param name="offsetDirectory">オフセット値を記録するディクショナリを指定します。</param>
        Public Sub New(baseBlock As ILayoutBuilder, baseLayouts As IEnumerable(Of SheetLayoutEntity), offsetDirectory As OffsetDictionary)
            _baseBlock = baseBlock
            _baseLayouts = baseLayouts
            _offsetDirectory = offsetDirectory
        End Sub

        ''' <summary>
        ''' レイアウト情報を作成します。
        ''' </summary>
        Protected Function Create() As IEnumerable(Of SheetLayoutEntity)
            ' Produces one new sheet for each template sheet that holds cells for this block;
            ' template sheets without such cells are left out of the result entirely.
            Dim collection As New SheetLayoutCollection
            For Each layout As SheetLayoutEntity In BaseLayouts
                Threading.Thread.Sleep(1)
                Dim cellFormats As CellFormatCollection = layout.Items.GetCollection(BlockName)
                If cellFormats.Count = 0 Then Continue For

                ' The clone's Name is the key used below for the offset and by GetLayout for
                ' merging, and its items are cleared so only this block's cells go in.
                Dim copy As SheetLayoutEntity = layout.Clone
                copy.Items.Clear()

                ' Offset recorded by earlier blocks on this sheet, or (0,0) if none was recorded;
                ' e.g. a stored row offset of 16 moves a template cell at row 3 to row 19.
                Dim offset As CellOffset = GetOffset(layout.Name)
                Dim colOffset As Integer = 0
                Dim rowOffset As Integer = 0

                For Each cellFormat As CellFormatEntity In cellFormats
                    ' Each template cell is worked on as a clone, so repeated GetLayout calls
                    ' start again from the templates.
                    Dim c As CellFormatEntity = cellFormat.Clone
                    c.Offset(offset.Column, offset.Row)

                    ' Cells with an ID are handed to the subclass, which may return none, one or
                    ' many cells; cells without an ID are kept after the shift only.
                    If Not String.IsNullOrEmpty(c.ID) Then
                        copy.Items.AddRange(CreateCellItem(c))
                    Else
                        copy.Items.Add(c)
                    End If
                Next

                ' Scans every produced cell, including rows a subclass added by repeating a cell,
                ' so the next block starts below the lowest one.
                For Each c As CellFormatEntity In copy.Items
                    If rowOffset < c.LastRow Then rowOffset = c.LastRow
                Next
                ' LastRow already includes the offset, so the stored value is an absolute row.
                ' Example: produced cells ending at row 14 store 16. If no cells were produced,
                ' the stored offset is left as it was.
                rowOffset += 2

                ' The column offset is always stored as 0, whatever was read, so only rows carry
                ' over to later blocks.
                If copy.Items.Count > 0 Then SetOffset(copy.Name, colOffset, rowOffset)

                ' The sheet is added even when the subclass produced no cells.
                collection.Add(copy)
            Next

            Return collection
        End Function

        ''' <summary>
        ''' オフセット値を取得します。
        ''' </summary>
        ''' <param name="sheetName">比較するシート名を指定します。</param>
        ''' <returns></returns>
        Protected Function GetOffset(sheetName As String) As CellOffset
            ' A sheet that has no recorded offset gives (0,0), so the first block on a sheet keeps
            ' its template positions.
            Return _offsetDirectory.GetOffset(sheetName)
        End Function

        ''' <summary>
        ''' ディクショナリにシートとオフセット値を記映します。
        ''' </summary>
        ''' <param name="sheetName">シート名を指定します。</param>
        ''' <param name="colummOffset">行方向のオフセット値を指定します。</param>
        ''' <param name="rowOffset">列方向のオフセット値を指定します。</param>
        Protected Sub SetOffset(sheetName As String, colummOffset As Integer, rowOffset As Integer)
            ' Replaces any earlier entry for the sheet rather than adding to it.
            _offsetDirectory.SetOffset(sheetName, colummOffset, rowOffset)
        End Sub

        ''' <summary>
        ''' レイアウト情報を取得します。
        ''' </summary>
        ''' <returns></returns>
        Public Function GetLayout() As IEnumerable(Of SheetLayoutEntity) Implements ILayoutBuilder.GetLayout
            ' The base block's GetLayout must run before Create: it records the offsets that this
            ' block's Create reads. A sheet whose name already came from the base block gets this
            ' block's cells appended after its own. Any other sheet is added as a new one.
            Dim collection As New SheetLayoutCollection
            If _baseBlock IsNot Nothing Then
                collection.AddRange(_baseBlock.GetLayout)
                For Each layout As SheetLayoutEntity In Create()
                    Dim value As SheetLayoutEntity = collection.GetEntity(layout.Name)
                    If value Is Nothing Then
                        collection.Add(layout)
                    Else
                        value.Items.AddRange(layout.Items)
                    End If
                Next
            Else
                ' The first block in the chain returns its own sheets unchanged.
                collection.AddRange(Create())
            End If
            Return collection
        End Function

        ''' <summary>
        ''' 数値の書式設定用文字列を取得します。
        ''' </summary>
        ''' <returns></returns>
        Protected Function GetNumericFormatString() As String
            ' Formats zero with the fixed-point specifier, so a DecimalDigit of 2 gives "0.00",
            ' with the decimal separator of the current culture; it fails if ViewSetting was never
            ' set.
            Return 0R.ToString("f" & _viewSetting.DecimalDigit).ToString
        End Function

        ''' <summary>
        ''' 指定されたIDに対する単位を付加するか否かを判定します。
        ''' </summary>
        ''' <param name="id">要素の識別値を指定します。</param>
        ''' <returns>付加するとき、 True を返します。</returns>
        Protected Function NeedUnitMarks(id As String) As Boolean
            ' The same seven IDs that GetTextWithUnit maps to units; any other ID returns False.
            Select Case id
                Case "TemperatureUnits", "DiameterUnits", "GravityUnits", "CapacityUnits" _
                        , "CaloricUnits", "LengthUnits", "PowerUnits"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' 単位付きの文字列を取得します。
        ''' </summary>
        ''' <param name="id">要素の識別値を指定します。</param>
        ''' <param name="baseText">取得したい文字列を指定します。</param>
        ''' <returns></returns>
        Protected Function GetTextWithUnit(id As String, baseText As String) As String
            ' A missing view setting raises an explicit exception here, before any unit is read.
            If _viewSetting Is Nothing Then
                Throw New Exception("表示設定の参照が Nothing です。")
            End If
            ' Each unit ID picks the matching unit from the view setting, and SheetHeaderHelper
            ' joins it to the text; any other ID returns baseText unchanged.
            Dim helper As New SheetHeaderHelper
            Select Case id
                Case "TemperatureUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.TemperatureUnit)
                Case "DiameterUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.DiameterUnit)
                Case "GravityUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.GravityUnit)
                Case "CapacityUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.CapacityUnit)
                Case "CaloricUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.CaloricUnit)
                Case "LengthUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.LengthUnit)
                Case "PowerUnits"
                    Return helper.GetTextWithUnit(baseText, _viewSetting.PowerUnit)
                Case Else
                    Return baseText
            End Select
        End Function

        ''' <summary>
        ''' 指定された配管径に対し、換算値を結合した配管径の文字列を取得します。
        ''' </summary>
        ''' <param name="millimeter">配管径の インチ単位の数値 を指定します。</param>
        Protected Function GetPipeDisplayString(millimeter As Double) As String
            ' Passes the value to the shared NotationManager with the diameter unit of the view
            ' setting, so ViewSetting must be set.
            Return Manager.NotationManager.Instance.GetPipeDisplayString(millimeter, _viewSetting.DiameterUnit)
        End Function

        ''' <summary>
        ''' 指定された要素の種類が金額であるか否かを判定します。
        ''' </summary>
        ''' <param name="format">判定したい要素を指定します。</param>
        ''' <returns></returns>
        Protected Function IsPriceCellFormat(format As CellFormatEntity) As Boolean
            ' Only these two IDs get the currency format applied in QuantityBlock.
            Return format.ID = "Price" OrElse format.ID = "TotalPrice"
        End Function

        ''' <summary>
        ''' 表示設定による通貨フォーマットを取得します。
        ''' </summary>
        ''' <returns></returns>
        Protected Function GetCurrencyFormat() As String
            ' For a CurrencyUnit "X", Excel export gets the number format "X #,##0". Other export
            ' types get "X {0:#,##0}", which String.Format turns into e.g. "X 1,234" for 1234,
            ' with the group separator of the current culture.
            If ExportType = St.ExportType.Excel Then
                Return ViewSetting.CurrencyUnit & " #,##0"
            Else
                Return ViewSetting.CurrencyUnit & " {0:#,##0}"
            End If
        End Function

    End Class

    ''' <summary>
    ''' 単一レイアウト情報を作成する際に必要な情報を登録、取得します。
    ''' </summary>
    Public Structure CellOffset
        ''' <summary>
        ''' Column and row amounts are set only by the constructor, so an offset never changes once
        ''' made.
        ''' </summary>
        Private _column As Integer
        Private _row As Integer

        ''' <summary>
        ''' 行方向を取得します。
        ''' </summary>
        Public ReadOnly Property Column As Integer
            Get
                Return _column
            End Get
        End Property

        ''' <summary>
        ''' 列方向を取得します。
        ''' </summary>
        Public ReadOnly Property Row As Integer
            Get
                Return _row
            End Get
        End Property

        ''' <summary>
        ''' インスタンスを初期化します。
        ''' </summary>
        ''' <param name="column">シートの列方向を指定します。</param>
        ''' <param name="row">シートの行方向を指定します。</param>
        Public Sub New(column As Integer, row As Integer)
            _column = column
            _row = row
        End Sub

        ''' <summary>
        ''' 空のインスタンスを取得します。
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function Empty() As CellOffset
            ' Equal to the structure's default value, and returned by OffsetDictionary for sheets
            ' that have no entry.
            Return New CellOffset(0, 0)
        End Function
    End Structure

    ''' <summary>
    ''' Fills the "Header" block: the company logo, one logo per model, and today's date.
    ''' </summary>
    Public Class HeaderBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' Passed to ModelLogo.GetSource to decide which model logo files are placed.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings

        Public Sub New(baseBlock As ILayoutBuilder, layouts As SheetLayoutCollection, offsetDirectory As OffsetDictionary, settings As Midarel.Entity.Settings)
            MyBase.New(baseBlock, layouts, offsetDirectory)

            _settings = settings
        End Sub

        ''' <summary>
        ''' An iterator, so it runs when Create enumerates it; template cells with any other ID
        ''' yield nothing and are dropped from the output.
        ''' </summary>
        Protected Overrides Iterator Function CreateCellItem(source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Select Case source.ID
                Case "CompanyLogo"
                    Dim copy As CellFormatEntity = source.Clone
                    ' The path is the application folder combined with the file name held in the
                    ' "CompanyLogo" app setting.
                    copy.Image.FilePath = IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("CompanyLogo"))
                    Yield copy
                Case "ModelLogo"
                    Dim copy As CellFormatEntity
                    ' Number of rows the next model logo is moved down relative to the template
                    ' cell.
                    Dim span As Integer = 0
                    For Each path As String In ModelLogo.GetSource(_settings)
                        copy = source.Clone
                        copy.Image.FilePath = path
                        copy.Offset(0, span)
                        Yield copy
                        ' Each logo moves down by the template cell's height: a cell spanning rows
                        ' 3–5 has height 3, so the copies shift by 0, 3 and 6 rows. No source
                        ' paths gives no cells.
                        span += (source.LastRow - source.FirstRow) + 1
                    Next
                Case "Today"
                    Dim copy As CellFormatEntity = source.Clone
                    ' Uses the current culture's short date format.
                    copy.Text.Value = Today.ToShortDateString
                    Yield copy
            End Select
        End Function

        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Header"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' ブロックを作成時に溜るディクショナリです
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OffsetDictionary
        ''' <summary>
        ''' Keyed by sheet name with the default comparer, so names must match exactly, including
        ''' case.
        ''' </summary>
        Private _dictionary As Dictionary(Of String, CellOffset)

        Public Sub New()
            _dictionary = New Dictionary(Of String, CellOffset)
        End Sub
        ''' <summary>
        ''' シート名からオフセット値を取得する
        ''' </summary>
        ''' <param name="sheetName">シート名</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetOffset(sheetName As String) As CellOffset
            If _dictionary.ContainsKey(sheetName) Then
                Return _dictionary(sheetName)
            Else
                Return CellOffset.Empty
            End If
        End Function

        ''' <summary>
        ''' シート名とオフセット量を登録
        ''' </summary>
        ''' <param name="sheetName">シート名</param>
        ''' <param name="columnOffset">列のオフセット量</param>
        ''' <param name="rowOffset">行のオフセット量</param>
        ''' <remarks></remarks>
        Public Sub SetOffset(sheetName As String, columnOffset As Integer, rowOffset As Integer)
            ' Overwrites rather than adds, so the last block to store an offset for a sheet sets
            ' where the next one starts.
            If _dictionary.ContainsKey(sheetName) Then
                _dictionary(sheetName) = New CellOffset(columnOffset, rowOffset)
            Else
                _dictionary.Add(sheetName, New CellOffset(columnOffset, rowOffset))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' 機器の出力数量を行うブロックです。
    ''' </summary>
    Public Class QuantityBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' One output row is produced for each entity whose category is in Categories.
        ''' </summary>
        Private _totalCollection As IEnumerable(Of Entity.TotalEntity)
        ''' <summary>
        ''' Only the first entry decides BlockName; every entry is used to select rows.
        ''' </summary>
        Private _categories As List(Of ProductCategory)
        ''' <summary>
        ''' Switches several categories to the block names starting with "Total".
        ''' </summary>
        Private _isAll As Boolean = False
        Private _gateway As Midarel.St.Price.Models.IGateway
        Private _Guid As String
        ''' <summary>
        ''' Built on first use by the Selector property and kept afterwards.
        ''' </summary>
        Private _selector As Midarel.St.Price.Models.ISelector

        ''' <summary>
        ''' ブロック名を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property BlockName As String
            Get
                ' Create reads BlockName, so Categories must be filled before GetLayout, or
                ' GetLayout throws.
                If Categories.Count = 0 Then
                    Throw New IndexOutOfRangeException("ブロック名を取得するにはカテゴリが1つ以上必要です。")
                End If

                ' e.g. {Pmv, Remocon} with IsAll False gives "AccessoriesQuantity". Outdoor and
                ' Indoor always give their Total names, and Controller, Bms and Software always
                ' give "ControllerQuantity".
                Select Case Categories.Item(0)
                    Case ProductCategory.Outdoor
                        Return "TotalOutdoorQuantity"
                    Case ProductCategory.TShape
                        If IsAll Then
                            Return "TotalTShapeQuantity"
                        Else
                            Return "TShapeQuantity"
                        End If
                    Case ProductCategory.Indoor
                        Return "TotalIndoorQuantity"
                    Case ProductCategory.Joint
                        If IsAll Then
                            Return "TotalJointQuantity"
                        Else
                            Return "JointQuantity"
                        End If
                    Case ProductCategory.Header
                        If IsAll Then
                            Return "TotalHeaderQuantity"
                        Else
                            Return "HeaderQuantity"
                        End If
                    Case ProductCategory.Pmv, ProductCategory.FSunit, ProductCategory.Remocon
                        If IsAll Then
                            Return "TotalAccessoriesQuantity"
                        Else
                            Return "AccessoriesQuantity"
                        End If
                    Case ProductCategory.Controller, ProductCategory.Bms, ProductCategory.Software
                        Return "ControllerQuantity"
                    Case Else
                        Throw New KeyNotFoundException("出力できないカテゴリです。")
                End Select
            End Get
        End Property

        ''' <summary>
        ''' 個別に設定する製品をすべて出力するとき、 True を設定します。
        ''' </summary>
        Public Property IsAll As Boolean
            Get
                Return _isAll
            End Get
            Set(value As Boolean)
                _isAll = value
            End Set
        End Property

        ''' <summary>
        ''' 出力対象にするカテゴリを設定します。
        ''' </summary>
        Public Property Categories As IList(Of ProductCategory)
            Get
                Return _categories
            End Get
            Set(value As IList(Of ProductCategory))
                ' The given list is copied, so later changes to the caller's list do not change
                ' the selected categories.
                _categories = New List(Of ProductCategory)(value)
            End Set
        End Property

        ''' <summary>
        ''' 価格を取得するための識別子を取得または設定します。
        ''' </summary>
        Public Property Guid As String
            Get
                Return _Guid
            End Get
            Set(value As String)
                _Guid = value
            End Set
        End Property

        Private ReadOnly Property Selector As Midarel.St.Price.Models.ISelector
            Get
                ' Created once from Guid and cached, so Guid must be set before the first "Price"
                ' or "TypeOfPriceList" cell, and later changes to Guid are not seen.
                If _selector Is Nothing Then _selector = Midarel.St.Price.Models.SelectorFactory.Create(Guid)
                Return _selector
            End Get
        End Property

        Public Sub New(baseBlock As ILayoutBuilder, layouts As SheetLayoutCollection, offsetDirectory As OffsetDictionary, totalCollection As IEnumerable(Of Entity.TotalEntity))
            MyBase.New(baseBlock, layouts, offsetDirectory)

            _totalCollection = totalCollection
            _categories = New List(Of ProductCategory)
        End Sub

        Protected Overrides Function CreateCellItem(source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim collection As New CellFormatCollection
            Dim rowOffset As Integer = 0

            ' The currency label cell is handled once rather than once per row: a CurrencyUnit "X"
            ' turns label text "Total" into "Total(X)", and an empty unit leaves the text as it
            ' is.
            If source.ID = "CurrencyUnit" Then
                Dim copy As CellFormatEntity = source.Clone
                If Not String.IsNullOrEmpty(ViewSetting.CurrencyUnit) Then
                    copy.Text.Value = copy.Text.Value & String.Format("({0})", ViewSetting.CurrencyUnit)
                End If
                Return {copy}
            End If

            ' Copies are stacked one row apart in _totalCollection order; three matching entities
            ' land at rows r, r+1 and r+2, where r is the shifted template row. No match gives no
            ' cells.
            For Each entity As TotalEntity In _totalCollection
                If Categories.Contains(entity.Category) Then
                    Dim copy As CellFormatEntity = source.Clone
                    copy.Offset(0, rowOffset)
                    rowOffset += 1
                    Select Case source.ID
                        Case "TypeOfPriceList"
                            copy.Text.Value = Selector.GetTypeOfModel(entity.ModelName)
                        Case "Price"
                            ' Line amount is the quantity times the unit price the selector
                            ' returns for the model.
                            copy.Text.Value = (entity.Quantity * Selector.GetPrice(entity.ModelName)).ToString
                        Case Else
                            ' Any other ID names a property of the entity, read by reflection; a
                            ' property value of Nothing makes ToString throw.
                            copy.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, entity).ToString
                    End Select

                    ' "Price" and "TotalPrice" cells get the currency format that matches
                    ' ExportType.
                    If Me.IsPriceCellFormat(source) Then copy.Text.FormatString = GetCurrencyFormat()
                    collection.Add(copy)
                End If
            Next

            Return collection
        End Function

    End Class

    ''' <summary>
    ''' プロジェクト情報のブロックを作成します。
    ''' </summary>
    Public Class ProjectBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' Source of the system setting values and of the outdoor unit used for "SystemType".
        ''' </summary>
        Private _settings As Midarel.Entity.Settings

        Public Sub New(baseBlock As ILayoutBuilder, layouts As SheetLayoutCollection, offsetDirectory As OffsetDictionary, settings As Midarel.Entity.Settings)
            MyBase.New(baseBlock, layouts, offsetDirectory)

            _settings = settings
        End Sub

        ''' <summary>
        ''' Each template cell gives exactly one filled copy.
        ''' </summary>
        Protected Overrides Function CreateCellItem(source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim copy As CellFormatEntity = source.Clone
            Select Case source.ID
                Case "Version"
                    copy.Text.Value = My.Application.Info.Version.ToString
                Case "SystemType"
                    ' At least one outdoor setting is required, and only the first one is used.
                    If _settings.OutdoorSettings.Count = 0 Then
                        Throw New IndexOutOfRangeException("室外機台数が 0 です。")
                    End If
                    Dim outdoor As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.Item(0)
                    ' Takes the name of the first unit whose No equals the outdoor unit type; with
                    ' no match the template text stays.
                    For Each unit As Entity.UnitEntity In Manager.UnitManager.Instance.GetUnitCollection
                        If unit.No = outdoor.UnitType Then
                            copy.Text.Value = unit.Name
                            Exit For
                        End If
                    Next
                Case "InstallDate"
                    ' Both dates use the current culture's short date format.
                    copy.Text.Value = _settings.SystemSetting.InstallDate.ToShortDateString
                Case "CommissioningDate"
                    copy.Text.Value = _settings.SystemSetting.CommissioningDate.ToShortDateString
                Case Else
                    ' Any other ID names a property of SystemSetting, read by reflection; a value
                    ' of Nothing makes ToString throw.
                    Dim value As Object = ReflectionUtils.GetPropertyValue(source.ID, _settings.SystemSetting)
                    copy.Text.Value = value.ToString
            End Select
            Return {copy}
        End Function

        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Project"
            End Get
        End Property
    End Class
End Namespace
