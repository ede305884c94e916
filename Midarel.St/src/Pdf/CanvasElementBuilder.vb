' Adds a canvas to one of the parent elements supplied through the base-class properties and
' styles it from a LayoutEntity. Create picks the parent by layout.ParentType. It then applies
' size, margins, paddings, pen, visible borders and font, and finally runs the layout's drawing
' actions on the canvas. GetElement hands back the canvas built by the last Create call.
Imports Infragistics.Documents.Reports.Graphics
Imports Infragistics.Documents.Reports.Report
Imports Midarel.St.Entity

Namespace Pdf
    Public Class CanvasElementBuilder : Inherits AbstractElementBuilder
#Region "プロパティ"

        ''' <summary>
        ''' Holds the canvas from the most recent Create. It is reset to Nothing at the start of
        ''' each call, so GetElement returns Nothing until Create has run.
        ''' </summary>
        Private _canvas As ICanvas

#End Region

#Region "コンストラクタ"

        Public Sub New()
        End Sub

#End Region

#Region "メソッド"

        ''' <summary>
        ''' スペースを作成する
        ''' </summary>
        Public Overrides Sub Create(ByVal layout As LayoutEntity)
            '空白の作成
            _canvas = Nothing

            'Canvas追加
            Select Case layout.ParentType
                ' The parent comes from the matching inherited property, so the caller must set
                ' Cell, Section, Segment or Site before Create. An unlisted ParentType raises
                ' NotSupportedException.
                Case LayoutType.Cell
                    _canvas = Me.Cell.AddCanvas()
                Case LayoutType.Row

                Case LayoutType.Section
                    _canvas = Me.Section.AddCanvas()
                Case LayoutType.Segment
                    _canvas = Me.Segment.AddCanvas()
                Case LayoutType.Site
                    ' Only a site parent places the canvas at a position, using the top-left
                    ' corner of layout.Bounds.
                    _canvas = Me.Site.AddCanvas(layout.Bounds.Left, layout.Bounds.Top)
                Case Else
                    Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.ICanvas.")
            End Select

            '幅設定
            If layout.WidthType = SizeType.Fixed Then
                ' Fixed takes Bounds.Width as an absolute width. Any other SizeType treats the
                ' same number as a relative width, and the height below follows the same rule.
                _canvas.Width = New FixedWidth(layout.Bounds.Width)
            Else
                _canvas.Width = New RelativeWidth(layout.Bounds.Width)
            End If

            '高さ設定
            If layout.HeightType = SizeType.Fixed Then
                _canvas.Height = New FixedHeight(layout.Bounds.Height)
            Else
                _canvas.Height = New RelativeHeight(layout.Bounds.Height)
            End If

            'マージン設定
            _canvas.Margins = New Margins(layout.Margin.Left, layout.Margin.Right, layout.Margin.Top, layout.Margin.Bottom)

            'パディング
            _canvas.Paddings = New Paddings(layout.Padding.Left, layout.Padding.Right, layout.Padding.Top, layout.Padding.Bottom)

            'Penを指定
            _canvas.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Pen)


            ' Only sides marked visible are assigned. Each one builds a Borders set from that
            ' side's pen and takes just that side, so hidden sides keep whatever the canvas
            ' already has.
            If layout.Borders.Top.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Top.Pen)
                _canvas.Borders.Top = New Borders(border).Top
            End If

            If layout.Borders.Left.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Left.Pen)
                _canvas.Borders.Left = New Borders(border).Left
            End If

            If layout.Borders.Right.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Right.Pen)
                _canvas.Borders.Right = New Borders(border).Right
            End If

            If layout.Borders.Bottom.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Bottom.Pen)
                _canvas.Borders.Bottom = New Borders(border).Bottom
            End If

            _canvas.Font = New Infragistics.Documents.Reports.Graphics.Font(layout.FontName, _
                                                                            layout.FontSize)

            ' Action keys are matched after ToLowerInvariant, so "FillRectangle" and
            ' "fillrectangle" both fill. Any other key is skipped without error. The rectangle
            ' uses the action's own Bounds, not the layout's.
            For Each col As ActionEntity In layout.Actions
                Select Case col.Key.ToLowerInvariant
                    Case "fillrectangle"
                        _canvas.FillRectangle(col.Bounds.X, _
                                              col.Bounds.Y, _
                                              col.Bounds.Width, _
                                              col.Bounds.Height)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' 作成したエレメントを返す。
        ''' </summary>
        Public Overrides Function GetElement() As Object
            Return _canvas
        End Function

#End Region

    End Class
End Namespace
