Namespace Document

    ''' <summary>
    ''' Turns the selected output patterns into one CombinedGenerator.
    ''' </summary>
    Public Class GeneratorFactory
        ''' <summary>
        ''' Generators are added in the order of exportPattern. A pattern listed twice gives two
        ''' generators, and a pattern not matched below adds nothing. With no patterns and no
        ''' calculatePattern, the result generates nothing.
        ''' </summary>
        Public Function Create(exportPattern As IEnumerable(Of Entity.OutputPatternEntity),
                               settings As Midarel.Entity.Settings,
                               equipment As Midarel.Entity.EquipmentEntity,
                               designDraw As UI.Forms.Control.Design.DesignDraw,
                               project As Entity.ProjectEntity,
                               history As Entity.HistoryEntity,
                               calculatePattern As Spc.Entity.PatternEntity,
                               allowCompareToOtherModel As Boolean) As IGenerator
            ' Every generator goes into one CombinedGenerator, and its Generators list is full
            ' before Create returns. A handler the caller attaches to Generated on the returned
            ' object therefore reaches every inner generator, the power generator included. A
            ' generator appended to the list after that subscription would not receive handlers
            ' already attached.
            Dim generators As New CombinedGenerator
            ' exportPattern is enumerated exactly once here, so a lazily built sequence is
            ' evaluated at this point. Passing Nothing fails on this For Each instead of giving an
            ' empty generator.
            For Each p In exportPattern
                ' Each value is matched against seventeen cases. Excel and PDF each cover report,
                ' table, piping, wiring, blueprint and price. DXF covers the same kinds except
                ' price, which has no DXF case in this factory.
                Select Case p
                    ' ExcelReport takes ExportType.Excel as a fifth argument after project.
                    ' PrintViewerFactory builds the same pattern with the same call, so a change
                    ' to this constructor call belongs in both factories to keep generated and
                    ' printed reports built alike.
                    Case Entity.OutputPatternEntity.ExcelReport
                        ' Only this generator is given its export type explicitly.
                        generators.Generators.Add(New ExcelReportGenerator(settings,
                                                                           equipment,
                                                                           designDraw,
                                                                           project,
                                                                           ExportType.Excel))
                    ' From here the Excel constructors take only settings, equipment, designDraw
                    ' and project, in that order, and no export type is passed to them.
                    Case Entity.OutputPatternEntity.ExcelTable
                        generators.Generators.Add(New ExcelTableGenerator(settings,
                                                                          equipment,
                                                                          designDraw,
                                                                          project))
                    ' Each selection creates a new instance, so the same pattern listed twice
                    ' gives two separate piping generators that both write against the same
                    ' filePath.
                    Case Entity.OutputPatternEntity.ExcelPiping
                        generators.Generators.Add(New ExcelPipingGenerator(settings,
                                                                           equipment,
                                                                           designDraw,
                                                                           project))
                    Case Entity.OutputPatternEntity.ExcelWiring
                        generators.Generators.Add(New ExcelWiringGenerator(settings,
                                                                           equipment,
                                                                           designDraw,
                                                                           project))
                    Case Entity.OutputPatternEntity.ExcelBlueprint
                        generators.Generators.Add(New ExcelBlueprintGenerator(settings,
                                                                              equipment,
                                                                              designDraw,
                                                                              project))
                    ' History is handed to the price generator as received. Create never checks
                    ' it, and no other generator is given it.
                    Case Entity.OutputPatternEntity.ExcelPrice
                        ' The price generators are the only ones here that receive the history.
                        generators.Generators.Add(New ExcelPriceGenerator(settings,
                                                                          equipment,
                                                                          designDraw,
                                                                          project,
                                                                          history))
                    ' The DXF group starts here. Every DXF generator receives the same four
                    ' arguments and none receives history.
                    Case Entity.OutputPatternEntity.DxfReport
                        generators.Generators.Add(New DxfReportGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))
                    Case Entity.OutputPatternEntity.DxfTable
                        generators.Generators.Add(New DxfTableGenerator(settings,
                                                                        equipment,
                                                                        designDraw,
                                                                        project))
                    Case Entity.OutputPatternEntity.DxfPiping
                        generators.Generators.Add(New DxfPipingGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))

                    Case Entity.OutputPatternEntity.DxfWiring
                        generators.Generators.Add(New DxfWiringGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))
                    ' The DXF blueprint generator is built like the other DXF ones, with no export
                    ' type or history argument.
                    Case Entity.OutputPatternEntity.DxfBlueprint
                        generators.Generators.Add(New DxfBlueprintGenerator(settings,
                                                                            equipment,
                                                                            designDraw,
                                                                            project))
                    Case Entity.OutputPatternEntity.PdfReport
                        ' PdfReport adds two generators, the report and then a drawing, so one
                        ' selection yields two PDF outputs.
                        generators.Generators.Add(New PdfReportGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))
                        ' PdfDrawingGenerator has no pattern of its own in this Select. The only
                        ' way to get a PDF drawing from this factory is to select PdfReport, and
                        ' the drawing is always queued directly after the report generator.
                        generators.Generators.Add(New PdfDrawingGenerator(settings,
                                                                          equipment,
                                                                          designDraw,
                                                                          project))
                    ' The remaining PDF generators each add exactly one entry, using the same four
                    ' arguments as their Excel and DXF counterparts.
                    Case Entity.OutputPatternEntity.PdfTable
                        generators.Generators.Add(New PdfTableGenerator(settings,
                                                                        equipment,
                                                                        designDraw,
                                                                        project))
                    Case Entity.OutputPatternEntity.PdfPiping
                        generators.Generators.Add(New PdfPipingGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))
                    Case Entity.OutputPatternEntity.PdfWiring
                        generators.Generators.Add(New PdfWiringGenerator(settings,
                                                                         equipment,
                                                                         designDraw,
                                                                         project))
                    Case Entity.OutputPatternEntity.PdfBlueprint
                        generators.Generators.Add(New PdfBlueprintGenerator(settings,
                                                                            equipment,
                                                                            designDraw,
                                                                            project))
                    ' When no price pattern is selected, history is never referenced in Create, so
                    ' a caller may pass Nothing for it without changing what the other generators
                    ' are given.
                    Case Entity.OutputPatternEntity.PdfPrice
                        generators.Generators.Add(New PdfPriceGenerator(settings,
                                                                        equipment,
                                                                        designDraw,
                                                                        project,
                                                                        history))
                End Select
            Next
            ' The power generator does not depend on exportPattern. It is added only when
            ' calculatePattern is supplied, and it always runs last, after every selected output.
            If calculatePattern IsNot Nothing Then
                ' AllowCompareToOtherModel reaches only this generator; the pattern-based ones
                ' never see it.
                generators.Generators.Add(New PowerGenerator(ExportType.Excel, settings, equipment, calculatePattern) With {.AllowCompareToOtherModel = allowCompareToOtherModel})
            End If

            ' For example, patterns {PdfReport, ExcelPrice} with a non-Nothing calculatePattern
            ' give the list PdfReportGenerator, PdfDrawingGenerator, ExcelPriceGenerator,
            ' PowerGenerator. CombinedGenerator.Generate then runs them in that order on one
            ' filePath. The return type is IGenerator, so reaching the Generators list needs a
            ' cast back to CombinedGenerator.
            Return generators
        End Function
    End Class
End Namespace
