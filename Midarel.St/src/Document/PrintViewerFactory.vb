Namespace Document

    ''' <summary>
    ''' Builds printable generators for the same patterns as GeneratorFactory.Create, without the
    ''' power generator. Nothing is generated here.
    ''' </summary>
    Public Class PrintViewerFactory
        ''' <summary>
        ''' The list keeps exportPattern order. Duplicate patterns give duplicate entries, and an
        ''' empty input gives an empty list.
        ''' </summary>
        Public Function Create(exportPattern As IEnumerable(Of Entity.OutputPatternEntity),
                               settings As Midarel.Entity.Settings,
                               equipment As Midarel.Entity.EquipmentEntity,
                               designDraw As UI.Forms.Control.Design.DesignDraw,
                               project As Entity.ProjectEntity,
                               history As Entity.HistoryEntity) As IEnumerable(Of IPrintable)
            ' Entries are stored as IPrintable and are exposed to the caller only through that
            ' interface. No Generated event is wired to anything here.
            Dim free As New List(Of IPrintable)
            ' There is no calculatePattern parameter, so no PowerGenerator can appear. The
            ' seventeen cases below match GeneratorFactory.Create one for one, with the same
            ' constructor arguments, so an edit to either Select belongs in both.
            For Each p In exportPattern
                Select Case p
                    ' ExcelReport again gets ExportType.Excel as its fifth argument, matching the
                    ' generator built for the same pattern in GeneratorFactory.
                    Case Entity.OutputPatternEntity.ExcelReport
                        free.Add(New ExcelReportGenerator(settings,
                                                          equipment,
                                                          designDraw,
                                                          project,
                                                          ExportType.Excel))
                    ' Every pattern other than ExcelReport, the two price patterns and PdfReport
                    ' adds one printable built from settings, equipment, designDraw and project,
                    ' in that order.
                    Case Entity.OutputPatternEntity.ExcelTable
                        free.Add(New ExcelTableGenerator(settings,
                                                         equipment,
                                                         designDraw,
                                                         project))
                    Case Entity.OutputPatternEntity.ExcelPiping
                        free.Add(New ExcelPipingGenerator(settings,
                                                          equipment,
                                                          designDraw,
                                                          project))
                    Case Entity.OutputPatternEntity.ExcelWiring
                        free.Add(New ExcelWiringGenerator(settings,
                                                          equipment,
                                                          designDraw,
                                                          project))
                    Case Entity.OutputPatternEntity.ExcelBlueprint
                        free.Add(New ExcelBlueprintGenerator(settings,
                                                             equipment,
                                                             designDraw,
                                                             project))
                    ' History reaches only the two price printables and is not checked here. With
                    ' no price pattern selected it is never touched, so Nothing passes through
                    ' without effect.
                    Case Entity.OutputPatternEntity.ExcelPrice
                        free.Add(New ExcelPriceGenerator(settings,
                                                         equipment,
                                                         designDraw,
                                                         project,
                                                         history))
                    ' The DXF group mirrors the Excel one except that it has no price case. Each
                    ' DXF printable takes the same four arguments.
                    Case Entity.OutputPatternEntity.DxfReport
                        free.Add(New DxfReportGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))
                    Case Entity.OutputPatternEntity.DxfTable
                        free.Add(New DxfTableGenerator(settings,
                                                       equipment,
                                                       designDraw,
                                                       project))
                    Case Entity.OutputPatternEntity.DxfPiping
                        free.Add(New DxfPipingGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))

                    Case Entity.OutputPatternEntity.DxfWiring
                        free.Add(New DxfWiringGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))
                    Case Entity.OutputPatternEntity.DxfBlueprint
                        free.Add(New DxfBlueprintGenerator(settings,
                                                           equipment,
                                                           designDraw,
                                                           project))
                    ' Both PDF report objects receive the same four arguments, so they are built
                    ' from identical settings, equipment, design and project.
                    Case Entity.OutputPatternEntity.PdfReport
                        ' PdfReport yields two printables, the report followed by the drawing, so
                        ' the count can exceed the number of patterns.
                        free.Add(New PdfReportGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))
                        ' The drawing printable has no pattern of its own and is always placed
                        ' right after the report, so code walking the list meets the report first
                        ' and then the drawing.
                        free.Add(New PdfDrawingGenerator(settings,
                                                         equipment,
                                                         designDraw,
                                                         project))
                    Case Entity.OutputPatternEntity.PdfTable
                        free.Add(New PdfTableGenerator(settings,
                                                       equipment,
                                                       designDraw,
                                                       project))
                    Case Entity.OutputPatternEntity.PdfPiping
                        free.Add(New PdfPipingGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))
                    Case Entity.OutputPatternEntity.PdfWiring
                        free.Add(New PdfWiringGenerator(settings,
                                                        equipment,
                                                        designDraw,
                                                        project))
                    Case Entity.OutputPatternEntity.PdfBlueprint
                        free.Add(New PdfBlueprintGenerator(settings,
                                                           equipment,
                                                           designDraw,
                                                           project))
                    ' PdfPrice is the last case. Any value not matched above leaves the Select
                    ' without adding an entry, so unknown patterns shrink the result instead of
                    ' failing.
                    Case Entity.OutputPatternEntity.PdfPrice
                        free.Add(New PdfPriceGenerator(settings,
                                                       equipment,
                                                       designDraw,
                                                       project,
                                                       history))
                End Select
            Next
            ' The List is returned as IEnumerable. For example, {ExcelTable, PdfReport,
            ' ExcelTable} gives four entries: ExcelTableGenerator, PdfReportGenerator,
            ' PdfDrawingGenerator, and a second, separate ExcelTableGenerator.
            Return free
        End Function
    End Class
End Namespace
