Imports System.Drawing.Printing
Imports Midarel.St.Document.Block
Imports Midarel.St.Entity
Imports Midarel.St.Excel
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 機器の数量と単価 (物件の価格表による) を Excel ブックに出力します。書式はアプリケーション設定
    ''' PriceTemplate のレイアウトです。
    ''' </summary>
    Public Class ExcelPriceGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' {0} is the property name, so property "X" is saved as "X_Price.xls".
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Price.xls"

        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Excel
            End Get
        End Property

        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Price
            End Get
        End Property

        ''' <summary>
        ''' Formats the enum names, giving "Excel Price".
        ''' </summary>
        Public ReadOnly Property Title As String Implements IPrintable.Title
            Get
                Return String.Format("{0} {1}", DocumentType, PageType)
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As ProjectEntity, ByVal history As HistoryEntity)
            MyBase.New(ExportType.Excel, settings, equipment, designDraw, project)
            ' Stored on the base so that CreateWorkbook can pass it to CreatePriceLayout.
            Me.History = history
        End Sub

        ''' <summary>
        ''' Saving follows workbook creation, and OnGenerated receives the saved path.
        ''' </summary>
        Public Overrides Sub Generate(ByVal filePath As String)
            Dim manager As IExcelManager = CreateWorkbook()
            Dim destination As String = DrawingExport.GetDestination(DrawingExport.GetDirectory(filePath), FileNameFormat,
                                                                     Settings.SystemSetting.PropertyName)
            manager.Save(destination)
            OnGenerated(destination)
        End Sub

        ''' <summary>
        ''' Rebuilds the workbook from the current settings on every call.
        ''' </summary>
        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            Return CreateWorkbook().GetPrintDocument()
        End Function

        ''' <summary>
        ''' Uses the same layout that PdfPriceGenerator builds, but with ExportType.Excel.
        ''' </summary>
        Private Function CreateWorkbook() As IExcelManager
            Dim manager As IExcelManager = New ExcelManagerFactory().Create()
            Dim solver As New ExcelLayoutSolver(manager, CreatePriceLayout(Settings, Equipment, History, ExportType.Excel))
            solver.Create()
            Return manager
        End Function

        ''' <summary>
        ''' 価格帳票のレイアウトを作成します。
        ''' </summary>
        Friend Shared Function CreatePriceLayout(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                                                 ByVal history As HistoryEntity, ByVal exportType As ExportType) As IEnumerable(Of SheetLayoutEntity)
            ' Unlike the other generators, the template path comes from
            ' LocalizeUtil.GetLocalizedPath rather than from the application folder plus a
            ' setting. A fresh OffsetDictionary on each call keeps offsets from earlier builds out
            ' of the layout.
            Dim factory As Block.Price.BlockFactory = New Block.Price.BlockFactory.Builder() With {
                .Layout = New ExcelLayoutManager().Read(Util.LocalizeUtil.GetLocalizedPath("PriceTemplate")),
                .Offset = New OffsetDictionary(),
                .Settings = settings,
                .Equipment = equipment,
                .History = history,
                .ExportType = exportType}.Build()
            ' Create builds the price block, and GetLayout turns it into the sheets the caller
            ' writes.
            Return factory.Create().GetLayout()
        End Function
    End Class
End Namespace
