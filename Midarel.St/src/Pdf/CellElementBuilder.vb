' Adds a table cell to the row held in the inherited Row property and configures it from a
' LayoutEntity. It sets alignment, size, horizontal margins only, paddings and visible borders,
' then adds text content from the layout's actions. Text actions can pull data from the Values
' dictionary, so one layout can be filled with different data by changing Values before Create.
' GetElement returns the cell from the last Create.
Imports Infragistics.Documents.Reports.Graphics
Imports Infragistics.Documents.Reports.Report
Imports Infragistics.Documents.Reports.Report.Table
Imports Midarel.St.Entity


Namespace Pdf
    Public Class CellElementBuilder : Inherits AbstractElementBuilder
#Region "プロパティ"

        ''' <summary>
        ''' Holds the cell from the latest Create; it is cleared at the start of each call.
        ''' </summary>
        Private _cell As ITableCell

#End Region

#Region "コンストラクタ"

        Public Sub New()
        End Sub

#End Region

#Region "メソッド"

        ''' <summary>
        ''' セルを作成する
        ''' </summary>
        Public Overrides Sub Create(ByVal layout As LayoutEntity)
            '空白の作成
            _cell = Nothing

            ' Cells can only be added to a row, so Row must be set beforehand. Any other
            ' ParentType raises NotSupportedException.
            Select Case layout.ParentType
                Case LayoutType.Row
                    _cell = Me.Row.AddCell()
                Case Else
                    Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.Table.ITableCell.")
            End Select

            '水平位置設定
            Select Case layout.Alignment
                ' The two Select blocks split the ContentAlignment value into two axes. For
                ' example, MiddleRight gives Horizontal Right here and Vertical Middle below. A
                ' value outside the nine named members leaves both alignments untouched.
                Case System.Drawing.ContentAlignment.TopLeft, _
                     System.Drawing.ContentAlignment.MiddleLeft, _
                     System.Drawing.ContentAlignment.BottomLeft

                    _cell.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Left

                Case System.Drawing.ContentAlignment.TopCenter, _
                     System.Drawing.ContentAlignment.MiddleCenter, _
                     System.Drawing.ContentAlignment.BottomCenter

                    _cell.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Center

                Case System.Drawing.ContentAlignment.TopRight, _
                     System.Drawing.ContentAlignment.MiddleRight, _
                     System.Drawing.ContentAlignment.BottomRight

                    _cell.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Right

            End Select

            '垂直位置設定
            Select Case layout.Alignment
                Case System.Drawing.ContentAlignment.TopLeft, _
                     System.Drawing.ContentAlignment.TopCenter, _
                     System.Drawing.ContentAlignment.TopRight

                    _cell.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Top

                Case System.Drawing.ContentAlignment.MiddleLeft, _
                     System.Drawing.ContentAlignment.MiddleCenter, _
                     System.Drawing.ContentAlignment.MiddleRight

                    _cell.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Middle

                Case System.Drawing.ContentAlignment.BottomLeft, _
                     System.Drawing.ContentAlignment.BottomCenter, _
                     System.Drawing.ContentAlignment.BottomRight

                    _cell.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Bottom

            End Select

            '幅設定
            If layout.WidthType = SizeType.Fixed Then
                ' Fixed means an absolute size and any other SizeType a relative one, using the
                ' same Bounds number, for both width and height.
                _cell.Width = New FixedWidth(layout.Bounds.Width)
            Else
                _cell.Width = New RelativeWidth(layout.Bounds.Width)
            End If

            '高さ設定
            If layout.HeightType = SizeType.Fixed Then
                _cell.Height = New FixedHeight(layout.Bounds.Height)
            Else
                _cell.Height = New RelativeHeight(layout.Bounds.Height)
            End If

            'マージン設定
            _cell.Margins = New HorizontalMargins(layout.Margin.Left, layout.Margin.Right)

            'パディング
            _cell.Paddings = New Paddings(layout.Padding.Left, _
                                          layout.Padding.Right, _
                                          layout.Padding.Top, _
                                          layout.Padding.Bottom)

            ' Each visible side gets a Borders set built from its own pen and keeps only that
            ' side. Sides not marked visible are left as the cell had them.
            If layout.Borders.Top.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Top.Pen)
                _cell.Borders.Top = New Borders(border).Top
            End If

            If layout.Borders.Left.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Left.Pen)
                _cell.Borders.Left = New Borders(border).Left
            End If

            If layout.Borders.Right.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Right.Pen)
                _cell.Borders.Right = New Borders(border).Right
            End If

            If layout.Borders.Bottom.Visible Then
                Dim border As Infragistics.Documents.Reports.Graphics.Pen = New Infragistics.Documents.Reports.Graphics.Pen(layout.Borders.Bottom.Pen)
                _cell.Borders.Bottom = New Borders(border).Bottom
            End If

            ' Action keys are compared in lower case, and only "addtext" is handled; other keys
            ' are ignored.
            For Each col As ActionEntity In layout.Actions
                Select Case col.Key.ToLowerInvariant
                    Case "addtext"
                        Dim ct = _cell.AddText()
                        ' Each text run gets its own style from the action's font name, size and
                        ' pen color, not from the layout's font.
                        Dim Font = New Infragistics.Documents.Reports.Graphics.Font(col.FontName, _
                                                                                    col.FontSize)
                        Dim sb = New SolidColorBrush(New Infragistics.Documents.Reports.Graphics.Color(col.Pen.Color))

                        ct.Style = New Infragistics.Documents.Reports.Report.Text.Style(Font, sb)

                        ' The action's Value is tried first as a key into Values and otherwise
                        ' written literally. For example, with Values("Total") = 1200, an action
                        ' value "Total" prints "1200", while "Total:" is not a key and prints as
                        ' is.
                        If Values.ContainsKey(col.Value) Then
                            ct.AddContent(Values(col.Value).ToString())
                        Else
                            ct.AddContent(col.Value)
                        End If

                End Select
            Next


        End Sub

        ''' <summary>
        ''' 作成したエレメントを返す。
        ''' </summary>
        Public Overrides Function GetElement() As Object
            ' The cell is returned as Object, so a caller has to cast it to ITableCell to use it.
            Return _cell
        End Function

#End Region

    End Class
End Namespace
