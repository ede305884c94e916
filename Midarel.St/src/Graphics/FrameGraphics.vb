' Draws the frame sheet of a design document. Draw takes the "FrameLine" blueprint from the
' current drawing and sizes the canvas to a whole number of frame pages through Initialize. For
' each page it then draws the lines, the company logo and the frame texts, each shifted down by
' that page's offset. Frame texts come from GetTextDesign, which resolves placeholder names
' through GetFrameText against the settings and the annotation resource, and stacks the annotation
' lines upward from the last one. The shared _no counter rises by one per page and is shared by
' every instance, so a caller sets No before Draw to pick the starting document number.
Imports VALRIVIA.Framework.Util

Namespace Graphics

    ''' <summary>制御設計書のグラフィック図を扱うためのクラスです。</summary>
    Public Class FrameGraphics
        Inherits AbstractGraphics

        ''' <summary>設計書番号です。連番を振ります。</summary>
        Private Shared _no As Integer

        ''' <summary>設計書の頁数を表します。</summary>
        Private _page As Integer

        ''' <summary>設計書の高さを表します。</summary>
        Private _height As Integer

        ''' <summary>
        ''' Notes are drawn unless this is turned off, and it gates only five of the annotation
        ''' placeholders in GetFrameText.
        ''' </summary>
        Private _isDrawNote As Boolean = True

        ''' <summary>
        ''' Built in the constructor from the same settings and equipment handed to the base class.
        ''' </summary>
        Private _annotationResource As AnnotationResource

#Region " プロパティ "

        ''' <summary>設計書番号を設定します</summary>
        Friend Shared WriteOnly Property No() As Integer
            Set(ByVal value As Integer)
                ' Sets the counter shared by all instances, and Draw raises it after each page it
                ' draws.
                _no = value
            End Set
        End Property

        ''' <summary>設計書に注釈を描画するかを設定します</summary>
        Public Property IsDrawNote() As Boolean
            Get
                Return _isDrawNote
            End Get
            Set(ByVal value As Boolean)
                _isDrawNote = value
            End Set
        End Property

#End Region

        ''' <summary>枠線図のグラフィックエンジンを生成する新しいインスタンスを初期化します。</summary>
        ''' <param name="designDraw">機器図のキャンバスオブジェクト</param>
        ''' <param name="settings">システム設定</param>
        ''' <param name="equipment">機器情報</param>
        Public Sub New(ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)

            _annotationResource = New AnnotationResource(settings, equipment)
        End Sub

        ''' <summary>
        ''' Takes the greatest Right and Bottom over all frame designs as the size of one page,
        ''' counts how many such pages fit in the current canvas height, and trims the canvas to
        ''' exactly that many pages; e.g. DesignHeight 2300 with greatest Bottom 1000 gives _page 2,
        ''' DesignHeight 2000 and _height 1000.
        ''' </summary>
        Private Sub Initialize(ByVal collection As Entity.DesignCollection)
            Dim size As New Size
            For Each design As Entity.DesignEntity In collection
                If size.Width < design.Right Then
                    size.Width = design.Right
                End If
                If size.Height < design.Bottom Then
                    size.Height = design.Bottom
                End If
            Next

            ' If every Bottom is zero or less, size.Height stays 0 and this integer division
            ' throws DivideByZeroException; a canvas shorter than one page gives _page 0, and Draw
            ' then draws no page.
            Me._page = CInt(Me.DesignDraw.DesignHeight) \ size.Height
            Me.DesignDraw.DesignWidth = size.Width
            Me.DesignDraw.DesignHeight = Me._page * size.Height
            Me._height = size.Height
        End Sub

        ''' <summary>枠線図を描画します。</summary>
        Public Overrides Sub Draw()
            Dim drawing As Entity.DrawingEntity = (New Manager.DrawingManager).GetDrawing
            Dim lineDesign As Entity.DesignCollection = drawing.GetBlueprintCollection("FrameLine", True)
            ' Initialize needs at least one frame design to measure the page size.
            If lineDesign.Count <= 0 Then
                Throw New ApplicationException("Frame Data None.")
            End If

            Me.Initialize(lineDesign)

            For i As Integer = 0 To Me._page - 1
                Threading.Thread.Sleep(1)

                ' The loop index is zero-based, so with _height 1000 the third page (i = 2) starts
                ' 2000 below the top.
                Dim offsetHeight As Integer = i * Me._height

                Me.DrawDesign(lineDesign)
                Me.DesignDraw.ObjectMove(0, offsetHeight)

                ' The logo point already includes the page offset, unlike the designs drawn above,
                ' which are shifted with ObjectMove.
                Me.DrawCompanyLogo(GetLogoDrawPoint(lineDesign, offsetHeight))

                ' Rebuilt on every page, after the previous page raised _no, so "!DrawingNo" shows
                ' each page's own number.
                Dim textDesign As Entity.DesignCollection = Me.GetTextDesign(drawing)
                Me.DrawDesign(textDesign)
                Me.DesignDraw.ObjectMove(0, offsetHeight)

                _no += 1
            Next
        End Sub

#Region " ロゴの描画 "

        ''' <summary>
        ''' Reads the logo file named by the "CompanyNameLogo" app setting from the application
        ''' folder and draws it at its native pixel size at the given point; the reader is disposed
        ''' once the drawing call returns.
        ''' </summary>
        Private Sub DrawCompanyLogo(ByVal drawPoint As Point)
            Dim fileName As String = AppUtils.GetAppSetting("CompanyNameLogo")
            Dim path As String = IO.Path.Combine(AppUtils.GetAppPath, fileName)

            Using imageReader As New ImageReader(path)
                Dim image As Image = imageReader.ReadImage
                Dim rect As New Rectangle(drawPoint, image.Size)
                Me.DrawUnitImage(image, String.Empty, rect)
            End Using
        End Sub

        ''' <summary>
        ''' Uses the first design whose Type is 2, inset 15 pixels right and down and moved by the
        ''' page offset; e.g. Left 40, Top 30 and offset 1000 give (55, 1045). With no such design
        ''' it returns the origin, without the offset.
        ''' </summary>
        Private Function GetLogoDrawPoint(ByVal lineDesign As Entity.DesignCollection, ByVal offsetHeight As Integer) As Point
            For Each design As Entity.DesignEntity In lineDesign
                If design.Type = 2 Then
                    Return New Point(design.Left + 15, design.Top + 15 + offsetHeight)
                End If
            Next

            Return Point.Empty
        End Function

#End Region

#Region " テキストの描画 "

        ''' <summary>
        ''' Gathers the "FrameText" and "AnnotationText" designs, replaces each text with its
        ''' resolved value, drops those that resolve to nothing, and restacks the annotation items
        ''' vertically.
        ''' </summary>
        Private Function GetTextDesign(ByVal drawing As Entity.DrawingEntity) As Entity.DesignCollection
            'リターンオブジェクト
            Dim result As New Entity.DesignCollection

            '枠線ターゲットに存在するすべてのテキストデータに対して、
            '枠線表示用文字列を取得する

            Dim targets As String() = New String() { _
                    "FrameText", _
                    "AnnotationText"}

            Dim targetDesign As New Entity.DesignCollection
            For Each target As String In targets
                For Each design As Entity.DesignEntity In drawing.GetBlueprintCollection(target, False)
                    Dim text As String = Me.GetFrameText(design.Name, design.Text)
                    If Not String.IsNullOrEmpty(text) Then
                        ' The clone keeps the drawing's own design entities unchanged, and
                        ' targetDesign holds these same clones, so the position changes below also
                        ' apply to the items in result.
                        Dim item As Entity.DesignEntity = design.Clone
                        item.Text = text

                        'リターンオブジェクトにデータを追加する
                        result.Add(item)

                        '注釈データは位置調整に使用するためストアする
                        If target = "AnnotationText" Then
                            targetDesign.Add(item)
                        End If
                    End If
                Next
            Next

            '注釈位置調整処理
            '後ろから2番目以降について調整を行う。
            'ターゲットの最終行を基準に、データに従いY座標を決定する
            For i As Integer = targetDesign.Count - 2 To 0 Step -1
                ' The last annotation keeps its template position, and each earlier one is moved
                ' so that its Top sits one measured text height, less 2 pixels, above the Top of
                ' the one after it. Because empty texts were dropped, the remaining lines stack
                ' without gaps; e.g. a last Top of 900 with text 18 high puts the one before at
                ' 884. With fewer than two annotations nothing moves.
                Dim standard As Entity.DesignEntity = targetDesign(i + 1)
                Dim target As Entity.DesignEntity = targetDesign(i)

                Dim stdHeight As Integer
                Using font As New Font(standard.FontName, standard.FontSize)
                    ' The height is measured with the lower item's own font, and the font is
                    ' released right after.
                    stdHeight = TextRenderer.MeasureText(standard.Text, font).Height - 2
                End Using

                target.Top = standard.Top - stdHeight
                ' Bottom is set equal to the new Top.
                target.Bottom = target.Top
            Next

            Return result
        End Function

        ''' <summary>
        ''' An empty name keeps the template text, names starting with "!" are swapped for a setting
        ''' or annotation value, and any other name yields an empty string, which GetTextDesign
        ''' discards so the item is not drawn.
        ''' </summary>
        Private Function GetFrameText(ByVal name As String, ByVal baseText As String) As String
            If String.IsNullOrEmpty(name) Then
                Return baseText
            End If

            Select Case name
                Case "!DrawingFrameName"
                    Return Settings.OptionSetting.Frame.DrawingFrameName
                Case "!DrawingPropertyName"
                    Return Settings.SystemSetting.PropertyName
                Case "!DrawingName"
                    Return Settings.OptionSetting.Frame.DrawingName
                Case "!DrawingDate"
                    Return Settings.OptionSetting.Frame.DrawingDate.ToString("yyyy-MM-dd")
                Case "!DrawingPrefix"
                    Return Settings.OptionSetting.Frame.DrawingNo
                Case "!DrawingNo"
                    ' The current shared counter with a leading underscore, e.g. _no 3 gives "_3".
                    Return "_" & _no.ToString
                Case "!Version"
                    Return My.Application.Info.Version.ToString
                Case "!RuleCheck"
                    ' IsDrawNote gates this case and the next four; the annotation cases after
                    ' "!DistrustHeight" are returned whatever it holds.
                    If Not Me.IsDrawNote Then
                        Return String.Empty
                    End If

                    Return Me._annotationResource.RuleCheckNote().GetOr("")

                Case "!FactorCheck"
                    If Not Me.IsDrawNote Then
                        Return String.Empty
                    End If

                    Return Me._annotationResource.FactorNote().GetOr("")

                Case "!CapacityCorrection"
                    If Not Me.IsDrawNote Then
                        Return String.Empty
                    End If

                    ' The template's own text is kept unless the outdoor correction ignore option
                    ' is set.
                    If Settings.OptionSetting.Specify.OutdoorCorrectionIgnoreCheck Then
                        Return String.Empty
                    Else
                        Return baseText
                    End If

                Case "!DivideCapacity"
                    If Not Me.IsDrawNote Then
                        Return String.Empty
                    End If

                    Return Me._annotationResource.DivideCapacityNote().GetOr("")
                Case "!DistrustHeight"
                    If Not Me.IsDrawNote Then
                        Return String.Empty
                    End If

                    Return Me._annotationResource.DistrustHeight().GetOr("")

                Case "!OutOfSpecificationsLimits"
                    Return Me._annotationResource.OutOfSpecificationsLimits().GetOr("")

                Case "!NormalOutdoorTemperature"
                    Return Me._annotationResource.OutOfNormalOutdoorTemperature().GetOr("")

                Case "!NormalSelectionRate"
                    Return Me._annotationResource.OutOfNormalSelectionRate().GetOr("")

                Case "!TemperatureOutOfRangeForFAIntake"
                    Return Me._annotationResource.TemperatureOutOfRangeForFAIntake()

                Case "!OutputMessage1"
                    Return Me._annotationResource.OutputMessage1.GetOr("")

                Case "!OutputMessage2"
                    Return Me._annotationResource.OutputMessage2().GetOr("")

                Case "!OutputMessage3"
                    Return Me._annotationResource.OutputMessage3().GetOr("")

                Case "!OutputMessage4"
                    Return Me._annotationResource.OutputMessage4.GetOr("")

                Case Else
                    Return String.Empty
            End Select
        End Function

#End Region

    End Class

End Namespace
