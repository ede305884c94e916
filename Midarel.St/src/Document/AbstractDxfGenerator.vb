Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document
    ''' <summary>
    ''' 図面を DXF に出力するジェネレーターの基底クラスです。設計図から書き出した DXF を、出力形式
    ''' (DXFTemplateDefaultLimit / DXFTemplateVersion14) の修正規則で書き直して保存します。
    ''' </summary>
    Public MustInherit Class AbstractDxfGenerator
        Inherits AbstractDrawingGenerator

        ''' <summary>
        ''' Public, and the export type is always fixed to Dxf.
        ''' </summary>
        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity,
                       ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(ExportType.Dxf, settings, equipment, designDraw, project)
        End Sub

        Public Overrides Sub Generate(ByVal filePath As String)
            ' Rebuilt so that the GetDrawObject calls below use the current settings.
            ResetDesignManager()
            Dim directory As String = DrawingExport.GetDirectory(filePath)
            ' One fixer is loaded with the frame's DXF format and shared by every file written in
            ' this call.
            Dim fixer As New FormatFixer()
            fixer.Load(Settings.OptionSetting.Frame.DxfFormat)
            ' Collects one draw object per outdoor unit, in GetOutdoorNames order, for the
            ' whole-project output.
            Dim total As New List(Of DrawLineageEntity)
            For Each pair In DrawingExport.GetOutdoorNames(Settings)
                ' pair.Key is the outdoor setting and pair.Value the name passed on for its file.
                total.Add(GetDrawObject(pair.Key.No))
                GenerateWiring(directory, fixer, pair.Key, pair.Value)
            Next
            ' Runs only after every per-outdoor file, receiving all draw objects gathered in the
            ' loop.
            GenerateTotal(directory, fixer, total)
        End Sub

        ''' <summary>室外機 1 台分のファイルを出力します。</summary>
        Protected Overridable Sub GenerateWiring(ByVal directory As String, ByVal fixer As FormatFixer, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
        End Sub

        ''' <summary>物件全体のファイルを出力します。</summary>
        Protected Overridable Sub GenerateTotal(ByVal directory As String, ByVal fixer As FormatFixer, ByVal total As List(Of DrawLineageEntity))
        End Sub
    End Class
End Namespace
