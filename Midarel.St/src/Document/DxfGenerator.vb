' Produces DXF files for the piping design: wiring drawings for each outdoor unit, split into
' page-sized files, followed by project-wide sheets. Generate builds a draw object for each
' outdoor setting through the DesignManager held in _designManager, which ExportWiring and
' ExportTotal then read, so Generate must run before either of them. Each sheet is drawn onto
' DesignDraw, exported to a temporary geometry file, rewritten by the shared FormatFixer to its
' final path and reported through OnGenerated. The page size comes from the extents of the
' frame-line blueprint and is cached by GetPageSize.
Imports System.Drawing
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Graphics
Imports Midarel.St.Manager

Namespace Document
''' <summary>
''' DXFフォーマットで配管部品の出力を行うクラスです。
''' </summary>
Public Class DxfGenerator
    Inherits AbstractGenerator

    '配線図の出力ファイル名フォーマット
    Private Const WiringFileNameFormat As String = "{0}_{1}.dxf"

    '定義帳票の出力ファイル名フォーマット
    Private Const ProjectFileNameFormat As String = "{0}_Project_{1}.dxf"

    'デザイン全体情報
    Private _designManager As DesignManager

    ''' <summary>
    ''' インスタンスの生成します。
    ''' </summary>
    ''' <param name="exportType">出力タイプ</param>
    ''' <param name="settings">データセット</param>
    ''' <param name="equipment">設備マスタ</param>
    Public Sub New(exportType As ExportType, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity, _
                   designDraw As UI.Forms.Control.Design.DesignDraw, project As Entity.ProjectEntity, _
                   messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
        MyBase.New(exportType, settings, equipment, designDraw, project, messageManager)
        ' コンテキストにフレームをセットしておく。
        Dim frame As New FrameGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        frame.No = 1
    End Sub

    ''' <summary>
    ''' ファイルを出力します。
    ''' </summary>
    ''' <param name="filePath">ファイルパス</param>
    Public Overrides Sub Generate(filePath As String)
        '配管部品情報をすべて作成する
        _designManager = New DesignManager(Settings, Equipment)
        ' One controller checks every outdoor draw object in turn, using the piping-rule option
        ' from the settings.
        Dim pipeController As New Controller.PipeController(Settings, Equipment)
        For Each [each] As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
            ' Create must run for an outdoor number before GetDrawObject can return that number's
            ' draw object, here and in both export methods.
            _designManager.Create([each].No)

            'グラフィックオブジェクトの作成 - 本来は、プロパティ取得時に動的に行えば良いのですが、
            'エクスポート時のサイズ計算用に利用しているため、初期化されていない状態では正しくない情報が利用されてしまいます。
            'このため、エクスポート時に初期化する必要がある。
            Dim draw As DrawLineageEntity = _designManager.GetDrawObject([each].No)
            draw.RebuildPosition()
            ' CheckInfo receives the draw object only after its positions have been rebuilt.
            pipeController.CheckInfo(draw, Settings.OptionSetting.Specify.PipingRuleCheck)
        Next

        'ディレクトリ指定なら書き込み先ファイル名を作成する。
        Dim exportPath As String = filePath
        ' An existing file path is reduced to its folder; any other value, including a file path
        ' that does not exist yet, is used unchanged as the output directory.
        If IO.File.Exists(filePath) Then
            'ファイルの場合は、ディレクトリパスにしないと不具合う．
            exportPath = IO.Path.GetDirectoryName(filePath)
        End If
        '1アイテム１ページに収まるようにフォーマットファイルを作成する。
        Dim fixer As New FormatFixer()
        ' The format is loaded once, and every output file of this run is rewritten through the
        ' same fixer.
        fixer.Load(Settings.OptionSetting.Frame.DxfFormat)
        Dim gemoetry As String = IO.Path.GetTempFileName()
        '室外機が複数の場合、すべての配管部品図を作成、
        Dim total As New List(Of DrawLineageEntity)
        ' Unit names are generated only for units without one, and the counter advances only on
        ' those, so named units do not use up a generated name.
        Dim format As String = OptionStrings.DefaultOutdoorName
        For Each [each] As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
            Dim draw As DrawLineageEntity = _designManager.GetDrawObject([each].No)
            ' The combined list keeps every outdoor draw object in settings order, whether or not
            ' the unit has a name.
            total.Add(draw)
            Dim name As String = [each].UnitName
            If String.IsNullOrEmpty(name) Then
                format = StringUtils.IncrementString(format)
                name = format
            End If
            ExportWiring(exportPath, fixer, [each], name)
        Next
        'すべてをひとつにまとめた定義帳票を作成する
        ExportTotal(exportPath, fixer, total)
        IO.File.Delete(gemoetry)
    End Sub

    ''' <summary>
    ''' 配線図を出力します。
    ''' </summary>
    ''' <param name="directory">対象ディレクトリ</param>
    ''' <param name="fixer">修正情報</param>
    ''' <param name="outdoor">室外情報</param>
    ''' <param name="name">装置名</param>
    Private Sub ExportWiring(directory As String, fixer As FormatFixer, _
                             outdoor As Midarel.Entity.OutdoorSetting, name As String)

        '室外機と接続された室内機を出力する。
        Dim context As New UnitGraphics(DesignDraw, Settings, Equipment)
        ' The context is set to DXF output before anything is drawn.
        context.ExportType = ExportType.Dxf
        '出力用紙サイズを取得する。
        Dim paper As Size = GetPageSize()
        ' A single temporary file is overwritten for each page, so every page must be rewritten to
        ' its target before the next export.
        Dim geometry As String = IO.Path.GetTempFileName()
        Dim total As New List(Of DrawLineageEntity)
        Dim outdoorDraw As DrawLineageEntity = _designManager.GetDrawObject(outdoor.No)
        ' The outdoor blueprint is drawn before the page count is taken, so DesignHeight covers
        ' it.
        context.DrawBlueprintObject(outdoorDraw)

        ' The count is rounded up so a partial last page is kept: a 2500-high design on 1000-high
        ' paper gives 3 pages. A paper height of zero throws DivideByZeroException, and a design
        ' of zero height gives 0, which skips the loop.
        Dim pageCount As Integer = (Convert.ToInt32(DesignDraw.DesignHeight) + paper.Height - 1) \ paper.Height
        For index As Integer = 0 To pageCount - 1
            '出力前に配管部品を書き込む。
            If index > 0 Then
                ' The drawing is redone on every later page because the previous pass removed the
                ' selected objects.
                context.DrawBlueprintObject(outdoorDraw)
            End If
            ' Page rectangles stack downward from y 0; on 1000-high paper, index 1 covers y 1000
            ' to 1999.
            Dim range As New Rectangle(0, index * paper.Height, paper.Width, paper.Height)
            DesignDraw.ObjectSelectRect(range, False)
            DesignDraw.ObjectRemove()
            ' The export uses the same rectangle as the selection, so each file is limited to one
            ' page band.
            DesignDraw.ExportDxf(geometry, False, range)

            ' Numbering starts at 1: a unit named A gives A_1.dxf, A_2.dxf and so on.
            Dim target As String = IO.Path.Combine(directory, String.Format(WiringFileNameFormat, name, index + 1))
            fixer.Rewrite(geometry, target)
            OnGenerated(target)
        Next

        'システム情報を付加する
        If IsOutputSystemObject Then
            context.DrawSystemObject()
            DesignDraw.ExportDxf(geometry)
            ' ページ数が＋１される
            pageCount += 1
            Dim system As String = IO.Path.Combine(directory, String.Format(WiringFileNameFormat, name, pageCount))
            fixer.Rewrite(geometry, system)
            OnGenerated(system)
        End If

        '一時ファイルを削除する。
        IO.File.Delete(geometry)
    End Sub

    ''' <summary>
    ''' 定義帳票を出力します。
    ''' </summary>
    ''' <param name="directory">対象ディレクトリ</param>
    ''' <param name="fixer">修正情報</param>
    ''' <param name="total">すべてのアイテム</param>
    Private Sub ExportTotal(directory As String, fixer As FormatFixer, _
                            total As List(Of DrawLineageEntity))
        '室外機と接続された室内機を出力する。
        Dim ctx As New UnitGraphics(DesignDraw, Settings, Equipment)
        ctx.ExportType = ExportType.Dxf

        '出力用紙サイズを取得する。
        Dim paper As Size = GetPageSize()
        Dim geometry As String = IO.Path.GetTempFileName()
        '出力ファイル名を作成する。
        Dim name As String = Settings.SystemSetting.PropertyName

        ' The number rises after each file, so the system sheet, drawing and lists share one
        ' continuous sequence.
        Dim pageNumber As Integer = 1
        If IsOutputSystemObject Then
            ctx.DrawSystemObject()
            DesignDraw.ExportDxf(geometry)

            ' With the system object on, the system sheet is _Project_1 and the annotation drawing
            ' is _Project_2; with it off, the drawing is _Project_1.
            Dim system As String = IO.Path.Combine(directory, String.Format(ProjectFileNameFormat, name, pageNumber))
            fixer.Rewrite(geometry, system)
            OnGenerated(system)
            pageNumber += 1
        End If

        'すべて（配管部品図）
        ctx.DrawAnnotationObject(total)
        DesignDraw.ExportDxf(geometry)
        Dim drawing As String = IO.Path.Combine(directory, String.Format(ProjectFileNameFormat, name, pageNumber))
        fixer.Rewrite(geometry, drawing)
        OnGenerated(drawing)
        pageNumber += 1

        ' Combined exports stop after the annotation drawing, and the list sheets follow only for
        ' other export types.
        If ExportType <> ExportType.Combined Then
            'システム品番リストを出力する
            ctx.DrawSystemList()
            DesignDraw.ExportDxf(geometry)
            Dim systemList As String = IO.Path.Combine(directory, String.Format(ProjectFileNameFormat, name, pageNumber))
            fixer.Rewrite(geometry, systemList)
            OnGenerated(systemList)
            pageNumber += 1
            '室外一覧情報を出力する。
            ctx.DrawOutdoorList()
            DesignDraw.ExportDxf(geometry)
            Dim outdoorList As String = IO.Path.Combine(directory, String.Format(ProjectFileNameFormat, name, pageNumber))
            fixer.Rewrite(geometry, outdoorList)
            OnGenerated(outdoorList)
            pageNumber += 1
            ' The indoor list is drawn before the page count is taken, so the split uses the
            ' list's height rather than the earlier sheet's.
            ctx.DrawIndoorList()

            '室内一覧情報を出力する。
            Dim pageCount As Integer = (Convert.ToInt32(DesignDraw.DesignHeight) + paper.Height - 1) \ paper.Height
            For index As Integer = 0 To pageCount - 1
                If index > 0 Then
                    ' As in ExportWiring, later pages redraw the list because the previous pass
                    ' removed objects.
                    ctx.DrawIndoorList()
                End If
                Dim range As New Rectangle(0, index * paper.Height, paper.Width, paper.Height)
                DesignDraw.ObjectSelectRect(range, False)
                DesignDraw.ObjectRemove()
                DesignDraw.ExportDxf(geometry, False, range)

                Dim target As String = IO.Path.Combine(directory, _
                    String.Format(ProjectFileNameFormat, name, pageNumber + index))
                fixer.Rewrite(geometry, target)
                OnGenerated(target)
            Next
        End If
        '一時ファイルを削除する。
        IO.File.Delete(geometry)
    End Sub

    ''' <summary>
    ''' ページサイズを取得します。
    ''' </summary>
    Private Function GetPageSize() As Size
        ' A Static local in an instance method keeps its value per instance between calls, and
        ' Size.Empty marks that nothing has been measured yet.
        Static paper As Size = Size.Empty
        If Not paper.Equals(Size.Empty) Then
            Return paper
        End If

        'デフォルト用紙サイズを取得する。
        Dim drawingManager As New DrawingManager()
        Dim drawing As Entity.DrawingEntity = drawingManager.GetDrawing()
        Dim collection As Entity.DesignCollection = drawing.GetBlueprintCollection("FrameLine")
        For Each [each] As Entity.DesignEntity In collection
            ' Width and height are the largest Right and Bottom among the frame lines, so the size
            ' is measured from the origin; frames with Right 800 and 1200 give width 1200.
            If paper.Width < [each].Right Then
                paper.Width = [each].Right
            End If
            If paper.Height < [each].Bottom Then
                paper.Height = [each].Bottom
            End If
        Next
        ' An empty frame-line collection leaves the size Empty, so the next call measures again
        ' and the callers' page division fails on zero height.
        Return paper
    End Function
End Class
End Namespace
