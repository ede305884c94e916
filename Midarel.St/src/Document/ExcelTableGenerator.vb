Imports System.Drawing.Printing
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Document.Block
Imports Midarel.St.Entity
Imports Midarel.St.Excel
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 一覧表 (注記・システム一覧・室外機一覧・室内機一覧) を Excel ブックに出力します。
    ''' シートは CellFormat のレイアウトから一覧表ブロックで作り、ID が Annotation・SystemList・OutdoorList・IndoorList の
    ''' シートの ID "Image" のセルに、その一覧の図を貼ります。
    ''' </summary>
    Public Class ExcelTableGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' Property "X" is saved as "X_Table.xls".
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Table.xls"

        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Excel
            End Get
        End Property

        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Table
            End Get
        End Property

        ''' <summary>
        ''' Formats the enum names, giving "Excel Table".
        ''' </summary>
        Public ReadOnly Property Title As String Implements IPrintable.Title
            Get
                Return String.Format("{0} {1}", DocumentType, PageType)
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(ExportType.Excel, settings, equipment, designDraw, project)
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
        ''' Rebuilds and redraws every list sheet on each call.
        ''' </summary>
        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            Return CreateWorkbook().GetPrintDocument()
        End Function

        Private Function CreateWorkbook() As IExcelManager
            ' A fresh design manager is made per build and is shared by the annotation drawing and
            ' the block factory.
            Dim designManager As DesignManager = DrawingExport.CreateDesignManager(Settings, Equipment)
            Dim lineages As New List(Of DrawLineageEntity)
            ' Lineages follow the order of OutdoorSettings, and all of them are drawn together on
            ' the Annotation sheet.
            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                lineages.Add(designManager.GetDrawObject(outdoor.No))
            Next

            ' The CellFormat setting is resolved against the application folder, and an absolute
            ' value is used as it stands.
            Dim layoutPath As String = IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("CellFormat"))
            ' The factory receives every sheet of the layout, unlike the image generators, which
            ' use only the first.
            Dim factory As Block.Table.BlockFactory = New Block.Table.BlockFactory.Builder() With {
                .Layout = New ExcelLayoutManager().Read(layoutPath),
                .Offset = New OffsetDictionary(),
                .Settings = Settings,
                .Equipment = Equipment,
                .DesignDraw = DesignDraw,
                .DesignManager = designManager}.Build()
            Dim sheets As New SheetLayoutCollection(factory.Create().GetLayout())

            ' One UnitGraphics serves all sheets. Each Draw call repaints DesignDraw, so the image
            ' must be captured before the next sheet is drawn.
            Dim graph As New UnitGraphics(DesignDraw, Settings, Equipment) With {.ExportType = ExportType.Excel}
            For Each sheet As SheetLayoutEntity In sheets
                Select Case sheet.ID
                    Case "Annotation"
                        graph.DrawAnnotationObject(lineages)
                    Case "SystemList"
                        graph.DrawSystemList()
                    Case "OutdoorList"
                        graph.DrawOutdoorList()
                    Case "IndoorList"
                        graph.DrawIndoorList()
                    ' Sheets with other IDs get no picture and keep their layout content.
                    Case Else
                        Continue For
                End Select
                ' Every Image cell on the sheet gets its own Bitmap copy of the same picture, and
                ' the copies outlive the disposed source image.
                Using image As Image = DesignDraw.GetImage(True)
                    For Each cell As CellFormatEntity In sheet.Items
                        If cell.ID = "Image" Then cell.Image.Data = New Bitmap(image)
                    Next
                End Using
            Next

            ' The solver writes the filled sheets into the manager before it is returned.
            Dim manager As IExcelManager = New ExcelManagerFactory().Create()
            Dim solver As New ExcelLayoutSolver(manager, sheets)
            solver.Create()
            Return manager
        End Function
    End Class
End Namespace
