Imports Midarel.St.Util
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics
Imports Midarel.St.Pdf
Imports Midarel.St.UI.Forms.Control.Design
Imports System.Drawing
Imports it = Infragistics.Documents.Report.Text

Namespace Document
    ''' <summary>
    ''' Pdf結線図生成
    ''' </summary>
    Public Class PdfWiringGenerator
        Inherits AbstractPdfGenerator

        ''' <summary>
        ''' ファイル名フォーマット
        ''' </summary>
        Const FileNameFormat As String = "{0}_Wiring_{1}.pdf"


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
                Return Midarel.St.PageType.Wiring
            End Get
        End Property

        Public Sub New(ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal designDraw As UI.Forms.Control.Design.DesignDraw, _
                       ByVal project As Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        ''' <summary>
        ''' 結線図生成
        ''' </summary>
        ''' <param name="directory">出力フォルダ</param>
        ''' <param name="outdoor">室外機</param>
        ''' <remarks>ファイルを生成します。</remarks>
        Protected Overrides Sub GenerateWiring(ByVal directory As String, ByVal outdoor As Midarel.Entity.OutdoorSetting, ByVal name As String)
            ' A fresh manager per call means each outdoor unit is published to its own file.
            Dim manager = New ReportLayoutManager()
            manager.Load()

            SetReportInformation(manager)

            Dim graph = New UnitGraphics(DesignDraw, Settings, Equipment)
            graph.ExportType = ExportType.Pdf
            ' The draw object is looked up by the unit's No, the same lookup the preview uses, so
            ' the file and the preview show the same unit.
            Dim parentOutdoorObject = GetDrawObject(outdoor.No)
            ' Drawing comes first because the design width and height read next describe what was
            ' just drawn.
            graph.DrawWiringObject(parentOutdoorObject)
            ' Convert.ToInt32 rounds a fractional size half to even, e.g. 1190.5 gives 1190 and
            ' 1191.5 gives 1192.
            Dim manageRectangle = New Rectangle(0, 0, Convert.ToInt32(DesignDraw.DesignWidth), Convert.ToInt32(DesignDraw.DesignHeight))
            ' Unlike the table pages, the rectangle follows the drawn design's size rather than a
            ' fixed page size, so a larger wiring diagram gives a larger page rectangle.
            FixPageObject(manager, manageRectangle, True)

            '出力
            Dim fileName = GetDestination(directory, FileNameFormat, Settings.SystemSetting.PropertyName, name)
            ' FileNameFormat puts the property name in {0} and the given name in {1}, e.g. Tower
            ' and OU1 make Tower_Wiring_OU1.pdf.
            manager.Publish(fileName)

            ' Listeners are notified only after the file has been published.
            OnGenerated(fileName)
        End Sub

#Region "PictureBox用"

        ''' <summary>
        ''' Preview is always the single wiring image, matching the one PDF page.
        ''' </summary>
        Protected Overrides Function GetWiringImageMethods(ByVal outdoor As Midarel.Entity.OutdoorSetting) As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
            ' A new builder per call ties the returned delegate to this one outdoor unit.
            Dim builder = New MethodBuilder(Me, outdoor)
            Return builder.Build()
        End Function

#Region "MethodBuilder"
        Private Class MethodBuilder
            Private _generator As PdfWiringGenerator
            ''' <summary>
            ''' The unit is kept from construction and its No is read only when the delegate runs.
            ''' </summary>
            Private _outdoor As Midarel.Entity.OutdoorSetting

            Public Sub New(ByVal generator As PdfWiringGenerator, ByVal outdoor As Midarel.Entity.OutdoorSetting)
                _generator = generator
                _outdoor = outdoor
            End Sub

            ''' <summary>
            ''' Redraws into the shared DesignDraw before capturing, so earlier previews do not
            ''' affect this image.
            ''' </summary>
            Private Function GetWiringImage() As Image
                Dim graph = New UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment)
                graph.ExportType = ExportType.Pdf
                ' No rectangle is applied here, so the preview is the whole DesignDraw image
                ' rather than the fixed page area.
                graph.DrawWiringObject(_generator.GetDrawObject(_outdoor.No))

                Return _generator.DesignDraw.GetImage(False)
            End Function

            Public Function Build() As System.Collections.Generic.IEnumerable(Of System.Func(Of System.Drawing.Image))
                Dim list = New List(Of Func(Of Image))() From { _
                    AddressOf GetWiringImage _
                }

                ' The single delegate is returned without being run; the wiring is drawn only when
                ' the caller invokes it.
                Return list
            End Function
        End Class
#End Region

#End Region

    End Class
End Namespace
