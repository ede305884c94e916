Imports System.Drawing.Printing
Imports Midarel.St.Entity
Imports Midarel.St.Pdf
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 機器の数量と単価を PDF に出力します。表示するレイアウトごとに 1 ファイルを作ります。
    ''' </summary>
    Public Class PdfPriceGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' {0} is the property name and {1} is the layout name, so layout "L" of property "X" is
        ''' saved as "X_Price_L.pdf".
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Price_{1}.pdf"

        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Pdf
            End Get
        End Property

        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Price
            End Get
        End Property

        Public ReadOnly Property Title As String Implements IPrintable.Title
            Get
                ' Fixed text, unlike the Excel generators, which build their title from the enum
                ' names.
                Return "PDF"
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As ProjectEntity, ByVal history As HistoryEntity)
            MyBase.New(ExportType.Pdf, settings, equipment, designDraw, project)
            ' Needed both for CreatePriceLayout and for handing print over to the Excel generator.
            Me.History = history
        End Sub

        Public Overrides Sub Generate(ByVal filePath As String)
            Dim directory As String = DrawingExport.GetDirectory(filePath)
            ' Builds the same price layout as the Excel generator, but with ExportType.Pdf.
            For Each layout As SheetLayoutEntity In ExcelPriceGenerator.CreatePriceLayout(Settings, Equipment, History, ExportType.Pdf)
                ' Hidden layouts produce no file, so a Generate call with none visible writes
                ' nothing and raises no event.
                If Not layout.Visible Then Continue For
                ' A new manager for each layout keeps each PDF limited to its own layout.
                Dim manager As New AdvantageGridManager()
                Dim solver As New GridLayoutSolver(manager, layout)
                solver.Create()
                Dim fileName As String = DrawingExport.GetDestination(directory, FileNameFormat, Settings.SystemSetting.PropertyName, layout.Name)
                manager.Save(fileName)
                ' Raised once per file, so a single Generate call can notify listeners several
                ' times.
                OnGenerated(fileName)
            Next
        End Sub

        ''' <summary>
        ''' 印刷は同じ内容の Excel 帳票で行います。
        ''' </summary>
        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            ' Built from the same settings, equipment, drawing, project and history, so the
            ' printed content matches the Excel price workbook.
            Return New ExcelPriceGenerator(Settings, Equipment, DesignDraw, Project, History).GetPrintDocument()
        End Function
    End Class
End Namespace
