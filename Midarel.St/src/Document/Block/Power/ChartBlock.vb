' Turns a template cell into a chart image built from a temperature table. CreateCellItem clones
' the incoming cell and uses its text as the chart title. It asks CreateChartImage for a bitmap
' sized to the cell's image, then clears the text. Finally it extends the cell's last row by as
' many RowHeight rows as the image needs. CreateChartImage loads chart settings from a file named
' in the application settings. It then counts table rows at each integer dry-bulb temperature from
' -20 to 50 and plots either one combined series or two split series.
Imports System.Drawing
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.Spc.Calculater
Imports Midarel.Spc.Entity
Imports Midarel.St.Chart
Imports VALRIVIA.Framework.Util

Namespace Document.Block.Power
    ''' <summary>
    ''' グラフのブロッククラスです.
    ''' </summary>
    Public Class ChartBlock
        Inherits AbstractBlock


#Region "フィールド"
        ''' <summary>
        ''' 一行の高さを表す定数
        ''' </summary>
        Private Const RowHeight As Integer = 18
        ''' <summary>
        ''' Supplied at construction and only read, through Select filters on the CoolDBT, HeatDBT
        ''' and OtherDBT columns.
        ''' </summary>
        Private _temperatureTable As DataTable
        ''' <summary>
        ''' Decides only the block name; the chart kind is chosen per cell from its ID.
        ''' </summary>
        Private _layoutType As LayoutTypes
#End Region

#Region "プロパティ"
        ''' <summary>
        ''' グラフブロックの名称を取得します.
        ''' </summary>
        Public Overrides ReadOnly Property BlockName() As String
            Get
                ' Any LayoutType other than Operation gives "TemperatureChart".
                Return If(_layoutType = ChartBlock.LayoutTypes.Operation, "OperationChart", "TemperatureChart")
            End Get
        End Property

        ''' <summary>
        ''' グラフのレイアウトタイプを取得します.
        ''' </summary>
        Public Property LayoutType() As LayoutTypes
            Get
                Return _layoutType
            End Get
            Set(value As LayoutTypes)
                _layoutType = value
            End Set
        End Property
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' インスタンスを生成します.
        ''' </summary>
        Public Sub New(ByVal baseBuilder As ILayoutBuilder,
                       ByVal layouts As SheetLayoutCollection,
                       ByVal offsetDirectory As OffsetDictionary,
                       ByVal temperatureTable As DataTable)
            MyBase.New(baseBuilder, layouts, offsetDirectory)
            _temperatureTable = temperatureTable
        End Sub

#End Region

#Region "メソッド"
        ''' <summary>
        ''' 各項目の設定を行います.
        ''' </summary>
        ''' <param name="source">処理対象のデータを表すオブジェクト</param>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            ' Only an ID of exactly "Operation" gives the combined chart; every other ID gives the
            ' outdoor chart.
            Dim isOperation As Boolean = source.ID = "Operation"
            Dim chartImage As Bitmap = CreateChartImage(isOperation, source.Text.Value, source.Image.Size)
            Dim format As CellFormatEntity = source.Clone()
            format.Image.Data = chartImage
            ' The text held the chart title and is blanked so that only the image appears.
            format.Text.Value = String.Empty
            ' Rows are added by rounding up, so the whole image fits: an image 100 high gives 100
            ' / 18 ≈ 5.56, which becomes 6 extra rows.
            format.OffsetLast(0, Convert.ToInt32(NumberUtils.RoundUp(chartImage.Height / RowHeight, 0)))

            Return New CellFormatEntity() {format}
        End Function

        ''' <summary>
        ''' グラフ画像を作成します.
        ''' </summary>
        ''' <returns>グラフを表すビットマップイメージ</returns>
        Private Function CreateChartImage(ByVal isOperation As Boolean, ByVal title As String, ByVal size As Size) As Bitmap
            Dim chart As IChartGraphics = New TeeChartGraphics()
            Dim settingName As String = If(isOperation, "OperationChart", "OutdoorChart")
            Dim settingPath As String = IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting(settingName))
            chart.Load(settingPath)
            chart.Clear()
            chart.Title = title
            chart.Size = size

            ' The loop covers 71 integer temperatures, and each Select needs an exact match, so a
            ' non-integer temperature in the table is never counted.
            For dbt As Integer = -20 To 50
                Dim summary10 As Integer = _temperatureTable.Select(String.Format("CoolDBT = {0}", dbt)).Length
                Dim summary20 As Integer = _temperatureTable.Select(String.Format("HeatDBT = {0}", dbt)).Length
                Dim summary40 As Integer = _temperatureTable.Select(String.Format("OtherDBT = {0}", dbt)).Length
                If isOperation Then
                    ' Operation chart: one series (0) holding all matching rows from the three
                    ' columns.
                    chart.AddValue(0, dbt, summary10 + summary20 + summary40)
                End If
                If Not isOperation Then
                    ' Outdoor chart: series 0 plots heating counts at 10 and below, and series 1
                    ' plots cooling plus other counts at 17 and above, so temperatures 11 through
                    ' 16 appear in neither series.
                    If dbt <= 10 Then chart.AddValue(0, dbt, summary20)
                    If dbt >= 17 Then chart.AddValue(1, dbt, summary10 + summary40)
                End If
            Next

            Return chart.GetBitmap()
        End Function
#End Region

#Region "列挙型"
        ''' <summary>
        ''' グラフレイアウトのタイプを表します.
        ''' </summary>
        Public Enum LayoutTypes
            ''' <summary>
            ''' 運転時間
            ''' </summary>
            Operation = 0
            ''' <summary>
            ''' 外気温
            ''' </summary>
            Temperature = 1
        End Enum
#End Region

    End Class
End Namespace
