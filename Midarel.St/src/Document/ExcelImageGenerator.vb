Imports System.Drawing.Printing
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports Midarel.St.Excel
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 室外機ごとの図を画像にして Excel ブックへ貼り付けるジェネレーターの基底クラスです。
    ''' シートの書式は SettingKey のアプリケーション設定が示すレイアウトファイルの最初のシートを使い、
    ''' 画像 1 枚につき 1 シートを作ります (ID "Image" のセルに画像、"PropertyName"・"UnitName" のセルに物件名・室外機名)。
    ''' </summary>
    Public MustInherit Class ExcelImageGenerator
        Inherits AbstractGenerator
        Implements IPrintable

        ''' <summary>
        ''' Replaced on every CreateWorkbook call and read only inside that call to look up each
        ''' outdoor unit's draw object, so between calls it holds whatever the last build left.
        ''' </summary>
        Private _designManager As DesignManager

        ''' <summary>レイアウトファイルを示すアプリケーション設定のキー</summary>
        Protected MustOverride ReadOnly Property SettingKey As String

        ''' <summary>物件名に続けるファイル名の末尾</summary>
        Protected MustOverride ReadOnly Property FileSuffix As String

        ''' <summary>室外機 1 台分の図を描画します。</summary>
        Protected MustOverride Sub DrawGraphics(ByVal graphics As UnitGraphics, ByVal lineage As DrawLineageEntity)

        ''' <summary>描画された図をシートに貼る画像に分けて返します。</summary>
        Protected MustOverride Function GetBitmapFromDesignDraw(ByVal drawObject As DrawLineageEntity) As IList(Of Bitmap)

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(ExportType.Excel, settings, equipment, designDraw, project)
        End Sub

        ''' <summary>
        ''' DocumentType and PageType come from the subclass, and formatting an enum gives its name,
        ''' so the piping generator's title is "Excel Piping".
        ''' </summary>
        Public ReadOnly Property Title As String Implements IPrintable.Title
            Get
                Return String.Format("{0} {1}", DocumentType, PageType)
            End Get
        End Property

        ''' <summary>
        ''' The workbook is built before the destination is worked out, and OnGenerated runs only
        ''' after Save, so listeners receive the path of a file that has already been written. The
        ''' file name is the property name followed directly by FileSuffix, placed in the directory
        ''' that DrawingExport.GetDirectory derives from filePath.
        ''' </summary>
        Public Overrides Sub Generate(ByVal filePath As String)
            Dim manager As IExcelManager = CreateWorkbook()
            Dim destination As String = DrawingExport.GetDestination(DrawingExport.GetDirectory(filePath), "{0}{1}",
                                                                     Settings.SystemSetting.PropertyName, FileSuffix)
            manager.Save(destination)
            OnGenerated(destination)
        End Sub

        ''' <summary>
        ''' Each call rebuilds and redraws the whole workbook, and nothing is reused from Generate.
        ''' </summary>
        Public Function GetPrintDocument() As PrintDocument Implements IPrintable.GetPrintDocument
            Return CreateWorkbook().GetPrintDocument()
        End Function

        Private Function CreateWorkbook() As IExcelManager
            _designManager = DrawingExport.CreateDesignManager(Settings, Equipment)
            ' IO.Path.Combine returns the second part unchanged when it is rooted, so an absolute
            ' path in the setting is used as it stands.
            Dim layoutPath As String = IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting(SettingKey))
            ' Only the first sheet of the layout file serves as the template, so the file must
            ' contain at least one sheet.
            Dim template As SheetLayoutEntity = New ExcelLayoutManager().Read(layoutPath)(0)

            Dim sheets As New SheetLayoutCollection()
            ' The key's No selects the draw object, and the value is the unit name used for the
            ' sheet name and the UnitName cell.
            For Each pair In DrawingExport.GetOutdoorNames(Settings)
                Dim lineage As DrawLineageEntity = _designManager.GetDrawObject(pair.Key.No)
                ' DrawGraphics paints onto the shared DesignDraw, and GetBitmapFromDesignDraw
                ' reads it back, so the bitmaps must be taken before the next unit is drawn over
                ' it.
                DrawGraphics(New UnitGraphics(DesignDraw, Settings, Equipment) With {.ExportType = ExportType.Excel}, lineage)
                Dim bitmaps As IList(Of Bitmap) = GetBitmapFromDesignDraw(lineage)
                For i As Integer = 0 To bitmaps.Count - 1
                    ' Each image gets its own clone, so filling its cells changes neither the
                    ' template nor the other sheets.
                    Dim sheet As SheetLayoutEntity = template.Clone()
                    ' For unit "A", two bitmaps give the sheets "A_1" and "A_2", while one bitmap
                    ' gives "A". A unit with no bitmaps gets no sheet.
                    sheet.Name = If(bitmaps.Count > 1, String.Format("{0}_{1}", pair.Value, i + 1), pair.Value)
                    ' Cells with any other ID keep the content from the layout.
                    For Each cell As CellFormatEntity In sheet.Items
                        Select Case cell.ID
                            Case "Image"
                                cell.Image.Data = bitmaps(i)
                            Case "PropertyName"
                                cell.Text.Value = Settings.SystemSetting.PropertyName
                            Case "UnitName"
                                cell.Text.Value = pair.Value
                        End Select
                    Next
                    sheets.Add(sheet)
                Next
            Next

            ' The sheets reach the manager only through solver.Create, so Create must run before
            ' the manager is returned.
            Dim manager As IExcelManager = New ExcelManagerFactory().Create()
            Dim solver As New ExcelLayoutSolver(manager, sheets)
            solver.Create()
            Return manager
        End Function
    End Class
End Namespace
