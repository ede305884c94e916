' Four DXF generators share one flow. A UnitGraphics drawer renders a view into the shared
' DesignDraw, and the DesignDraw exports it to a temporary file. FormatFixer.Rewrite then copies
' that file to a numbered destination, and OnGenerated reports each path written. Drawings taller
' than one page are cut into page-height strips, and each strip becomes its own file with a
' running page number. The image-method overrides return deferred delegates that redraw a view and
' capture it with GetImage in the same call, because every view is drawn onto the same DesignDraw.
Imports System.IO
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Components
Imports VALRIVIA.Framework.Logging
Imports VALRIVIA.Framework.Settings
Imports VALRIVIA.Framework.Utility
Imports Midarel.Components
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Graphics
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document

    ''' <summary>格式化文件</summary>
    Public Class DxfBlueprintGenerator : Inherits AbstractDxfGenerator

        ''' <summary>
        ''' Format passed to GetDestination together with the name and a 1-based page number.
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Piping_Wiring_{1}.dxf"

        ''' <summary>获取当前Document生成的文档类型</summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Dxf
            End Get
        End Property

        ''' <summary>获取Page类型</summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Blueprint
            End Get
        End Property

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

#Region " 配线系统 "

        ''' <summary>生成配線系統</summary>
        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal fixer As FormatFixer, ByVal outdoor As OutdoorSetting, ByVal name As String)
            ' One drawer serves both passes: the blueprint first, then the optional system view,
            ' each drawn onto the same DesignDraw.
            Dim drawer As New UnitGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
            drawer.ExportType = ExportType.Dxf
            ' Running page offset: after the first pass it holds that pass's page count, so the
            ' system pages continue the numbering.
            Dim currentCount As Integer = 0

            ' A single temporary file is overwritten by every page export and deleted once both
            ' passes are done.
            Dim tempPath As String = Path.GetTempFileName()

            '生成配管布置
            Dim lineage As DrawLineageEntity = Me.GetDrawObject(outdoor.No)
            drawer.DrawBlueprintObject(lineage)
            ' If the blueprint spans 2 pages, this returns 2, and the system pages are then
            ' numbered from 3.
            currentCount = GenerateFile(directory, fixer, name, tempPath, currentCount)

            '生成分歧単位的配線配管布置
            If Me.Settings.CentralControllerSetting.IsOutputSystemObject() Then
                drawer.DrawSystemObject()
                currentCount = GenerateFile(directory, fixer, name, tempPath, currentCount)
            End If

            File.Delete(tempPath)
        End Sub

        ''' <summary>
        ''' Splits the current DesignDraw content into page strips, writes one file per strip and
        ''' returns how many strips this pass wrote.
        ''' </summary>
        Private Function GenerateFile(ByVal directory As String, ByVal fixer As FormatFixer, ByVal name As String, _
                                      ByVal temp As String, ByVal startPage As Integer) As Integer
            Dim pageSize As Size = Me.GetPageSize()
            ' Integer division, so DesignHeight 2500 with page height 1000 gives 2 pages and the
            ' trailing 500 produces no file; the page height must be nonzero.
            Dim count As Integer = Convert.ToInt32(Me.DesignDraw.DesignHeight) \ pageSize.Height
            For i As Integer = 0 To count - 1
                ' Strip i spans y from i*height to (i+1)*height at full page width, e.g. i=1 with
                ' height 1000 starts at y=1000.
                Dim rect As New Rectangle(0, i * pageSize.Height, pageSize.Width, pageSize.Height)
                ' Selection and visibility are applied with True and then with False, so
                ' ObjectVisible is False when the strip is exported.
                For Each isVisible In New Boolean() {True, False}
                    Me.DesignDraw.ObjectSelectRect(rect, isVisible)
                    Me.DesignDraw.ObjectVisible = isVisible
                Next
                ' Only the rectangle is exported, replacing the temporary file written for the
                ' previous page.
                Me.DesignDraw.ExportDxf(temp, False, rect)
                ' Page numbers are 1-based and offset by startPage: startPage 2 with i 0 gives
                ' page 3.
                Dim outputName As String = Me.GetDestination(directory, FileNameFormat, name, startPage + i + 1)
                fixer.Rewrite(temp, outputName)
                OnGenerated(outputName)
            Next
            ' Returns this pass's page count only, not startPage plus count.
            Return count
        End Function

        ''' <summary>
        ''' A single delegate that captures outdoor; nothing is drawn until it is invoked.
        ''' </summary>
        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As OutdoorSetting) As IEnumerable(Of System.Func(Of Image))
            Return New System.Func(Of Image)() {Function() GetBlueprintImage(outdoor)}
        End Function

        ''' <summary>
        ''' Empty when system-object output is off, matching the conditional second pass in
        ''' GenerateWiring.
        ''' </summary>
        Protected Overrides Function GetTotalImageMethods() As IEnumerable(Of System.Func(Of Image))
            Dim result As New List(Of System.Func(Of Image))
            If Me.Settings.CentralControllerSetting.IsOutputSystemObject Then
                result.Add(AddressOf GetSystemImage)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Draws this outdoor unit's blueprint and captures the whole design at once, since the
        ''' DesignDraw is shared with the other views.
        ''' </summary>
        Private Function GetBlueprintImage(ByVal outdoor As OutdoorSetting) As Image
            Dim drawer As New UnitGraphics(DesignDraw, Settings, Equipment)
            '' 生成导出图纸
            drawer.ExportType = ExportType.Dxf

            ''生成配管布置
            Dim lineage = Me.GetDrawObject(outdoor.No)
            drawer.DrawBlueprintObject(lineage)
            Return Me.DesignDraw.GetImage(False)
        End Function

        ''' <summary>
        ''' Draws the system view and captures it in the same call, for the same shared-DesignDraw
        ''' reason.
        ''' </summary>
        Private Function GetSystemImage() As Image
            Dim drawer As New UnitGraphics(DesignDraw, Settings, Equipment)
            drawer.ExportType = ExportType.Dxf
            drawer.DrawSystemObject()
            Return Me.DesignDraw.GetImage(False)
        End Function

#End Region

    End Class

    ''' <summary>格式化文件</summary>
    Public Class DxfReportGenerator : Inherits AbstractDxfGenerator

#Region " 属性 "

        ''' <summary>获取当前Document生成的文档类型</summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Dxf
            End Get
        End Property

        ''' <summary>获取Page类型</summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Report
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Adds no generation overrides; only the document type and the page type set it apart.
        ''' </summary>
        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

    End Class

    ''' <summary>格式化文件</summary>
    Public Class DxfTableGenerator : Inherits AbstractDxfGenerator

#Region " 字段 "

        ''' <summary>设定文件名称</summary>
        Private Const ProjectFileNameFormat As String = "{0}_Table_{1}.dxf"

#End Region

#Region " 属性 "

        ''' <summary>获取当前Document生成的文档类型</summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Dxf
            End Get
        End Property

        ''' <summary>获取Page类型</summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Table
            End Get
        End Property

#End Region

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

#Region " 一览表 "

        ''' <summary>
        ''' Writes three one-file views as pages 1 to 3: annotations for the supplied lineages, the
        ''' system list and the outdoor list. It then splits the indoor list into page strips
        ''' numbered from 4.
        ''' </summary>
        Protected Overrides Sub GenerateTotal(ByVal directory As String, ByVal fixer As FormatFixer, ByVal total As List(Of DrawLineageEntity))
            Dim drawer As New UnitGraphics(DesignDraw, Settings, Equipment)
            '生成导出图纸
            drawer.ExportType = ExportType.Dxf
            Dim pageSize As Size = Me.GetPageSize()
            Dim tempPath As String = Path.GetTempFileName()
            ''生成工程名称物件
            Dim projectName As String = Me.Settings.SystemSetting.PropertyName
            ' Page counter shared by all four views; it reaches 4 before the indoor list.
            Dim index As Integer = 1

            '生成批注
            drawer.DrawAnnotationObject(total)
            ' Exports the whole drawing without a rectangle, so each of these three views becomes
            ' exactly one file.
            DesignDraw.ExportDxf(tempPath)
            Dim outputAnnotationName As String = Me.GetDestination(directory, Midarel.St.Document.DxfTableGenerator.ProjectFileNameFormat, projectName, index)
            fixer.Rewrite(tempPath, outputAnnotationName)
            OnGenerated(outputAnnotationName)
            index = index + 1

            '生成制冷剂系统一览表
            drawer.DrawSystemList()
            DesignDraw.ExportDxf(tempPath)
            Dim outputSystemListName As String = Me.GetDestination(directory, Midarel.St.Document.DxfTableGenerator.ProjectFileNameFormat, projectName, index)
            fixer.Rewrite(tempPath, outputSystemListName)
            OnGenerated(outputSystemListName)
            index = index + 1

            '生成室外机一览表
            drawer.DrawOutdoorList()
            DesignDraw.ExportDxf(tempPath)
            Dim outputOutdoorListName As String = Me.GetDestination(directory, Midarel.St.Document.DxfTableGenerator.ProjectFileNameFormat, projectName, index)
            fixer.Rewrite(tempPath, outputOutdoorListName)
            OnGenerated(outputOutdoorListName)
            index = index + 1

            '生成室内机一覧表
            drawer.DrawIndoorList()

            ' Same strip split as the blueprint pages: an indoor list of height 3000 with page
            ' height 1000 gives files 4, 5 and 6.
            Dim count As Integer = Convert.ToInt32(Me.DesignDraw.DesignHeight) \ pageSize.Height
            For i As Integer = 0 To count - 1
                Dim rect As New Rectangle(0, i * pageSize.Height, pageSize.Width, pageSize.Height)
                ' The True-then-False pass leaves ObjectVisible False before each strip is
                ' exported.
                For Each isVisible In New Boolean() {True, False}
                    Me.DesignDraw.ObjectSelectRect(rect, isVisible)
                    Me.DesignDraw.ObjectVisible = isVisible
                Next
                ''生成注释和表格物件
                Me.DesignDraw.ExportDxf(tempPath, False, rect)
                Dim outputdxname As String = Me.GetDestination(directory, Midarel.St.Document.DxfTableGenerator.ProjectFileNameFormat, projectName, index + i)
                fixer.Rewrite(tempPath, outputdxname)
                OnGenerated(outputdxname)
            Next

            System.IO.File.Delete(tempPath)
        End Sub

        ''' <summary>
        ''' The delegates come back in the same order as GenerateTotal's files: annotation, system
        ''' list, outdoor list, indoor list.
        ''' </summary>
        Protected Overrides Function GetTotalImageMethods() As IEnumerable(Of System.Func(Of Image))
            Dim generator As New MethodBuilder(Me)
            Return generator.Build
        End Function

        ''' <summary>
        ''' Holds the generator so the delegates can reach its DesignDraw, Settings and Equipment. A
        ''' new builder is made on each call, so its lineage cache lasts only as long as the
        ''' delegates it produced.
        ''' </summary>
        Private Class MethodBuilder

            Private _generator As DxfTableGenerator

            Public Sub New(ByVal generator As DxfTableGenerator)
                _generator = generator
            End Sub

            ''' <summary>
            ''' Annotates the lineages of every configured outdoor unit, built by
            ''' GetDrawLineageCollection, rather than a list passed in by the caller.
            ''' </summary>
            Private Function GetAnnotationImage() As Image
                Dim drawer As New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                '' 生成导出图纸
                drawer.ExportType = ExportType.Dxf

                ''生成批注
                drawer.DrawAnnotationObject(GetDrawLineageCollection())

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetSystemListImage() As Image
                Dim drawer As New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                '' 生成导出图纸
                drawer.ExportType = ExportType.Dxf

                ''生成制冷剂系统一览表
                drawer.DrawSystemList()
                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetOutdoorListImage() As Image
                Dim drawer As New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                '' 生成导出图纸
                drawer.ExportType = ExportType.Dxf

                ''生成室外机一覧表
                drawer.DrawOutdoorList()
                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetIndoorListImage() As Image
                Dim drawer As New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                '' 生成导出图纸
                drawer.ExportType = ExportType.Dxf

                ''生成室内机一覧表
                drawer.DrawIndoorList()

                ' Captures the whole indoor list as one image, whereas GenerateTotal splits it
                ' into page files.
                Return _generator.DesignDraw.GetImage(False)
            End Function

            Private Function GetDrawLineageCollection() As List(Of DrawLineageEntity)
                ' A Static local in an instance method is kept per MethodBuilder instance, so the
                ' list is filled once per builder.
                Static result As List(Of DrawLineageEntity) = New List(Of DrawLineageEntity)
                ' Count converts to Boolean, so any nonzero count returns the cache. With no
                ' outdoor settings, the list stays empty and the loop runs again on each call.
                If result.Count Then
                    Return result
                End If
                ' One lineage per outdoor setting, in the order of Settings.OutdoorSettings.
                For Each outdoor As OutdoorSetting In _generator.Settings.OutdoorSettings
                    Dim lineage As DrawLineageEntity = _generator.GetDrawObject(outdoor.No)
                    result.Add(lineage)
                Next
                Return result
            End Function

            Public Function Build() As IEnumerable(Of System.Func(Of Image))
                Return New List(Of System.Func(Of Image)) From {AddressOf GetAnnotationImage, _
                    AddressOf GetSystemListImage, AddressOf GetOutdoorListImage, AddressOf GetIndoorListImage}
            End Function

        End Class

#End Region

    End Class

    ''' <summary>格式化文件</summary>
    Public Class DxfWiringGenerator : Inherits AbstractDxfGenerator

#Region " 字段 "

        ''' <summary>设定文件名称</summary>
        Private Const FileNameFormat As String = "{0}_Wiring_{1}.dxf"

#End Region

#Region " 属性 "

        ''' <summary>获取当前Document生成的文档类型</summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Dxf
            End Get
        End Property

        ''' <summary>获取Page类型</summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Wiring
            End Get
        End Property

#End Region

#Region " 构造函数 "

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

#End Region

#Region " 配线系统 "

        ''' <summary>生成配線系統</summary>
        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal fixer As FormatFixer, ByVal outdoor As OutdoorSetting, ByVal name As String)
            ' Draws one outdoor unit's whole wiring view and exports it unsplit, so each call
            ' writes exactly one file.
            Dim drawer As New UnitGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
            drawer.ExportType = ExportType.Dxf

            Dim tempPath As String = Path.GetTempFileName()

            Dim lineage As DrawLineageEntity = Me.GetDrawObject(outdoor.No)
            drawer.DrawWiringObject(lineage)
            Me.DesignDraw.ExportDxf(tempPath)
            ' Fixed at 1 because the wiring view is never split into pages.
            Dim currentCount As Integer = 1
            Dim outputName As String = Me.GetDestination(directory, FileNameFormat, name, currentCount)
            fixer.Rewrite(tempPath, outputName)
            OnGenerated(outputName)

            File.Delete(tempPath)
        End Sub

        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As OutdoorSetting) As IEnumerable(Of System.Func(Of Image))
            Dim generator As New MethodBuilder(Me, outdoor)
            Return generator.Build
        End Function

        ''' <summary>
        ''' Binds one outdoor unit so the single delegate can redraw that unit's wiring on demand.
        ''' </summary>
        Private Class MethodBuilder

            Private _generator As DxfWiringGenerator, _outdoor As OutdoorSetting

            Public Sub New(ByVal generator As DxfWiringGenerator, ByVal outdoor As OutdoorSetting)
                _generator = generator
                _outdoor = outdoor
            End Sub

            Private Function GetWiringImage() As Image
                Dim drawer As New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                '' 生成导出dxf图纸
                drawer.ExportType = ExportType.Dxf

                ''生成配线系统
                Dim lineage As DrawLineageEntity = _generator.GetDrawObject(_outdoor.No)
                drawer.DrawWiringObject(lineage)
                Return _generator.DesignDraw.GetImage(False)
            End Function

            Public Function Build() As IEnumerable(Of System.Func(Of Image))
                Return New List(Of System.Func(Of Image)) From {AddressOf GetWiringImage}
            End Function
        End Class
#End Region

    End Class

End Namespace
