' Builds the combined piping-and-wiring PDF for one outdoor unit and supplies matching image
' delegates for on-screen preview. GenerateWiring draws the blueprint onto the shared DesignDraw
' through a new UnitGraphics and captures it as a page. When the central controller setting asks
' for system objects, it then draws the system diagram and captures a second page before
' publishing. The preview methods run the same draws only when invoked, so DesignDraw always shows
' whichever drawing ran last.
Imports Midarel.St.Document.Block
Imports Midarel.St.Controller
Imports Midarel.St.Excel
Imports Midarel.St.Entity
Imports Midarel.St.Poco
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.Document.Override
Imports Midarel.St.Util
Imports Midarel.St.Pdf
Imports Midarel.Entity.SettingEntityExtensions
Imports it = Infragistics.Documents.Report.Text
Imports Midarel.St.UI.Forms.Control.Design
Imports System.IO
Imports Midarel.St.Util.LocalizeUtil
Imports System.Drawing

Namespace Document

    Public Class PdfBlueprintGenerator
        Inherits AbstractPdfGenerator


        ''' <summary>
        ''' ファイル名フォーマット
        ''' </summary>
        Const FileNameFormat As String = "{0}_Piping_Wiring_{1}.pdf"


        ''' <summary>
        ''' ドキュメント種類を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property DocumentType() As DocumentType
            Get
                Return Midarel.St.DocumentType.Pdf
            End Get
        End Property


        ''' <summary>
        ''' ページ種類を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property PageType() As PageType
            Get
                Return Midarel.St.PageType.Blueprint
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal designDraw As UI.Forms.Control.Design.DesignDraw, _
                       ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
            Dim manager = New ReportLayoutManager()
            ' Load runs before SetReportInformation and before the page captures, which all work
            ' on this same manager.
            manager.Load()
            SetReportInformation(manager)

            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            graph.DrawBlueprintObject(GetDrawObject(outdoor.No))
            ' Captures what DesignDraw shows at this moment as a page, so it has to follow the
            ' blueprint draw and come before the system draw changes the canvas.
            FixPageObjectByOnePage(manager)

            If Settings.CentralControllerSetting.IsOutputSystemObject Then
                graph.DrawSystemObject()
                FixPageObjectByOnePage(manager)
            End If

            '出力
            Dim fileName = GetDestination(directory, FileNameFormat, Settings.SystemSetting.PropertyName, name)
            ' fileName comes from GetDestination using FileNameFormat, the property name and the
            ' unit name; formatted with "Tower" and "OU1", the pattern reads
            ' "Tower_Piping_Wiring_OU1.pdf".
            manager.Publish(fileName)

            ' Raised only after Publish has returned, so listeners get the path of a file that has
            ' already been written.
            OnGenerated(fileName)
        End Sub

#Region "PictureBox用"


        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As Midarel.Entity.OutdoorSetting) As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
            ' Returns a single deferred delegate: nothing is drawn until the caller invokes it,
            ' and the captured outdoor selects the draw object by its No.
            Return New Func(Of Image)() {Function() GetBlueprintImage(outdoor)}
        End Function

        Protected Overrides Function GetTotalImageMethods() As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
            Dim methods = New List(Of Func(Of Image))()

            ' With the system-object option off, the list stays empty and no total image is
            ' produced.
            If Settings.CentralControllerSetting.IsOutputSystemObject() Then
                methods.Add(AddressOf GetSystemImage)
            End If

            Return methods
        End Function

        ''' <summary>
        ''' Redraws the blueprint on the shared DesignDraw and snapshots the whole canvas, so the
        ''' image reflects this draw only if no other drawing runs between the draw and GetImage.
        ''' </summary>
        Private Function GetBlueprintImage(ByVal outdoor As Midarel.Entity.OutdoorSetting) As Image
            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            graph.DrawBlueprintObject(GetDrawObject(outdoor.No))

            Return DesignDraw.GetImage(False)
        End Function

        ''' <summary>
        ''' Draws the system diagram on the same shared DesignDraw used by the blueprint image, then
        ''' snapshots it.
        ''' </summary>
        Private Function GetSystemImage() As Image
            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            graph.DrawSystemObject()

            Return DesignDraw.GetImage(False)
        End Function


#End Region

    End Class

End Namespace
