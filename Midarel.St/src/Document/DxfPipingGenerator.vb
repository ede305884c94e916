Imports System.IO
Imports Midarel.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control.Design

Namespace Document

    ''' <summary>室外機ごとの配管図を DXF に出力します。</summary>
    Public Class DxfPipingGenerator : Inherits AbstractDxfGenerator

        ''' <summary>
        ''' {0} takes the outdoor output name and {1} the sheet number, which GenerateWiring always
        ''' passes as 1.
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Piping_{1}.dxf"

        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Dxf
            End Get
        End Property

        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Piping
            End Get
        End Property

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal designDraw As DesignDraw, ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal fixer As FormatFixer, ByVal outdoor As OutdoorSetting, ByVal name As String)
            ' The DXF is first exported to an empty temporary file. fixer.Rewrite then writes the
            ' final file from it, and only after that is the temporary file deleted.
            Dim tempPath As String = Path.GetTempFileName()
            ' The outdoor unit's piping must be drawn onto DesignDraw before ExportDxf, because
            ' the export writes whatever DesignDraw currently holds.
            DrawPiping(outdoor)
            DesignDraw.ExportDxf(tempPath)
            Dim outputName As String = GetDestination(directory, FileNameFormat, name, 1)
            fixer.Rewrite(tempPath, outputName)
            OnGenerated(outputName)
            File.Delete(tempPath)
        End Sub

        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As OutdoorSetting) As IEnumerable(Of System.Func(Of Image))
            ' Drawing is deferred until the function is invoked at print time, so DesignDraw holds
            ' this outdoor unit's piping just before GetImage reads it.
            Return New System.Func(Of Image)() {Function()
                                             DrawPiping(outdoor)
                                             Return DesignDraw.GetImage(False)
                                         End Function}
        End Function

        Private Sub DrawPiping(ByVal outdoor As OutdoorSetting)
            ' ExportType is set to Dxf for both the file export and the printed images.
            Dim drawer As New UnitGraphics(DesignDraw, Settings, Equipment) With {.ExportType = ExportType.Dxf}
            drawer.DrawPipingObject(GetDrawObject(outdoor.No), True)
        End Sub
    End Class

End Namespace
