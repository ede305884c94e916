' Produces the wiring-diagram PDF for one outdoor unit and supplies image functions for the same
' diagrams. GenerateWiring loads the report layout and draws piping, then wiring, onto the shared
' DesignDraw. After each drawing it hands the full design area to FixPageObject, then publishes
' the file and raises OnGenerated. GetWiringImageMethods returns a piping-then-wiring pair from
' MethodBuilder. Each function redraws onto the same DesignDraw and then takes its image, so they
' are meant to be invoked one at a time in list order.
Imports Midarel.Entity
Imports Midarel.St.UI.Forms.Control

Namespace Document

    ''' <summary>
    ''' <para>API を使用して単線結線図のファイルを作成する機能を定義します。</para>
    ''' </summary>
    Public Class PdfDrawingGenerator
        Inherits Document.AbstractPdfGenerator

        ''' <summary>
        ''' GenerateWiring hands this format to GetDestination together with the system property
        ''' name and the passed project name.
        ''' </summary>
        Private Const FileNameFormat As String = "{0}_Report_Drawing_{1}.pdf"

        ''' <summary>
        ''' 対象のビジネスロジックを取得します。
        ''' </summary>
        ''' <value>
        ''' 帳票の処理方式。
        ''' </value>
        ''' <returns>
        ''' 帳票の処理方式。
        ''' </returns>
        Public Overrides ReadOnly Property DocumentType As DocumentType
            Get
                ' Together with PageType, identifies this generator as the PDF wiring output.
                Return Midarel.St.DocumentType.Pdf
            End Get
        End Property

        Public Overrides ReadOnly Property PageType As PageType
            Get
                Return Midarel.St.PageType.Wiring
            End Get
        End Property

        ''' <summary>
        ''' 新しい <see cref="PdfDrawingGenerator"/> クラスの インスタンスを作ります。
        ''' </summary>
        ''' <param name="settings">対象の <see cref="settings"/> オブジェクト。</param>
        ''' <param name="equipment">対象の <see cref="equipment"/> オブジェクト。</param>
        ''' <param name="designDraw">対象の設計図。</param>
        ''' <param name="project">プロジェクト情報。</param>
        Public Sub New(settings As Settings, equipment As EquipmentEntity, _
                       designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw, project As Midarel.St.Entity.ProjectEntity)
            MyBase.New(settings, equipment, designDraw, project)
        End Sub

        ''' <summary>
        ''' PDF を作成します。
        ''' </summary>
        ''' <param name="directory">出力先ディレクトリ。</param>
        ''' <param name="outdoor">室外機設定情報。</param>
        ''' <param name="name">プロジェクト名称</param>
        Protected Overrides Sub GenerateWiring(directory As String, outdoor As OutdoorSetting, name As String)
            ' The layout must be loaded before report information is set and before any drawing is
            ' fixed into it.
            Dim manager As New Midarel.St.Pdf.ReportLayoutManager()
            manager.Load()
            SetReportInformation(manager)

            ' Frames are turned off for page output; the drawers in MethodBuilder keep the default
            ' frame setting.
            Dim unitDrawer As New Midarel.St.Graphics.UnitGraphics(DesignDraw, Settings, _
                                                                Equipment) With {.ExportType = ExportType.Pdf, .IsDrawFrame = False}

            ' The fixed array order puts piping before wiring. The lambda adapts DrawPipingObject,
            ' which needs an extra True argument, to the one-argument Action signature.
            For Each draw As Action(Of Graphics.DrawLineageEntity) In New Action(Of Graphics.DrawLineageEntity)() { _
                 Sub(lineage) unitDrawer.DrawPipingObject(lineage, True), _
                 AddressOf unitDrawer.DrawWiringObject}

                ' The drawing object for this outdoor unit's number is fetched again on each pass.
                draw.Invoke(GetDrawObject(outdoor.No))

                ' The design size is converted to whole pixels; Convert.ToInt32 rounds to the
                ' nearest integer, with halves going to the even value, so 1000.5 becomes 1000.
                Dim drawable As Rectangle = New Rectangle(0, 0, Convert.ToInt32(DesignDraw.DesignWidth), _
                                                          Convert.ToInt32(DesignDraw.DesignHeight))

                FixPageObject(manager, drawable, True)
            Next

            ' The file is written only after both drawings have been fixed into the manager.
            Dim destination As String = GetDestination(directory, FileNameFormat, Settings.SystemSetting.PropertyName, name)
            manager.Publish(destination)
            ' Raised only after Publish returns, with the same path that was published.
            OnGenerated(destination)
        End Sub

        ''' <summary>
        ''' A new MethodBuilder is created per call, bound to this generator and the given outdoor
        ''' unit.
        ''' </summary>
        Protected Overrides Function GetWiringImageMethods(outdoor As OutdoorSetting) As IEnumerable(Of Func(Of Image))
            Return New MethodBuilder(Me, outdoor).Build()
        End Function

        ''' <summary>
        ''' 図を画像ファイルに出力する際のイベントメソッドの連鎖を作る機能を定義します。
        ''' </summary>
        Private Class MethodBuilder

            Private _generator As PdfDrawingGenerator
            Private _outdoor As OutdoorSetting

            ''' <summary>
            ''' 新しい <see cref="MethodBuilder"/> クラスの インスタンスを作ります。
            ''' </summary>
            ''' <param name="generator">現在の <see cref="PdfDrawingGenerator"/> クラスの インスタンス。</param>
            ''' <param name="outdoor">室外機設定情報。</param>
            Public Sub New(generator As PdfDrawingGenerator, outdoor As OutdoorSetting)
                _generator = generator
                _outdoor = outdoor
            End Sub

            ''' <summary>
            ''' Passes False where GenerateWiring passes True to DrawPipingObject, and takes the
            ''' image straight from DesignDraw after drawing.
            ''' </summary>
            Private Function GetPipingImage() As Image
                Dim unitDrawer As New Midarel.St.Graphics.UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment) With {.ExportType = ExportType.Pdf}
                unitDrawer.DrawPipingObject(_generator.GetDrawObject(_outdoor.No), False)

                Return _generator.DesignDraw.GetImage(False)
            End Function

            ''' <summary>
            ''' Uses the same DesignDraw as the piping image, so this drawing follows whatever the
            ''' previous function left on it.
            ''' </summary>
            Private Function GetWiringImage() As Image
                Dim unitDrawer As New Midarel.St.Graphics.UnitGraphics(_generator.DesignDraw, _generator.Settings, _generator.Equipment) With {.ExportType = ExportType.Pdf}
                unitDrawer.DrawWiringObject(_generator.GetDrawObject(_outdoor.No))

                Return _generator.DesignDraw.GetImage(False)
            End Function

            ''' <summary>
            ''' 定義済みのメソッドの連鎖を構築します。
            ''' </summary>
            ''' <returns>メソッドの連鎖。</returns>
            Public Function Build() As IEnumerable(Of Func(Of Image))
                ' Keeps the same piping-then-wiring order as GenerateWiring.
                Return New List(Of Func(Of Image)) From {AddressOf GetPipingImage, AddressOf GetWiringImage}
            End Function

        End Class

    End Class

End Namespace
