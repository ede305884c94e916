' Adds a report site under the current site, section, segment or cell, then sets its size,
' margins, paddings, visible borders and text. Any other parent type throws NotSupportedException.
' Text comes from "addtext" actions, and each action's value is first tried as a key into the
' shared Values dictionary.
Imports Infragistics.Documents.Reports
Imports Infragistics.Documents.Reports.Report.Segment
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports IGF = Infragistics.Documents.Reports.Graphics


Namespace Pdf
Public Class SiteElementBuilder
    Inherits AbstractElementBuilder

    Dim _site As Report.ISite

    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        ' Cleared first so a site from an earlier call is never returned.
        _site = Nothing

        Select Case layout.ParentType
            Case LayoutType.Site
                ' Only a site nested inside another site is placed at the layout's left and top;
                ' under the other parents it is added without position arguments.
                _site = Site.AddSite(layout.Bounds.Left, layout.Bounds.Top)
            Case LayoutType.Section
                _site = Section.AddSite
            Case LayoutType.Segment
                _site = Segment.AddSite
            Case LayoutType.Cell
                _site = Cell.AddSite
            Case Else
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.ISite.")
        End Select


        '  幅サイズ設定.
        If layout.WidthType = SizeType.Fixed Then
            ' Fixed takes the bounds as an absolute size; otherwise the same number becomes a
            ' relative width, and height below follows the same rule.
            _site.Width = New Report.FixedWidth(layout.Bounds.Width)
        Else
            _site.Width = New Report.RelativeWidth(layout.Bounds.Width)
        End If

        '  高さ設定.
        If layout.HeightType = SizeType.Fixed Then
            _site.Height = New Report.FixedHeight(layout.Bounds.Height)
        Else
            _site.Height = New Report.RelativeHeight(layout.Bounds.Height)
        End If

        '  サイトマージン
        _site.Margins = New Report.Margins(layout.Margin.Left, layout.Margin.Right, layout.Margin.Top, layout.Margin.Bottom)
        '  サイトパディング.
        _site.Paddings = New Report.Paddings(layout.Padding.Left, layout.Padding.Right, layout.Padding.Top, layout.Padding.Bottom)

        '  サイト罫線.
        If layout.Borders.Top.Visible Then
            ' Each visible side gets its own pen through a Borders object built from that pen;
            ' hidden sides are left unchanged.
            Dim top As New IGF.Pen(layout.Borders.Top.Pen)
            _site.Borders.Top = New Report.Borders(top).Top
        End If
        If layout.Borders.Left.Visible Then
            Dim left As New IGF.Pen(layout.Borders.Left.Pen)
            _site.Borders.Left = New Report.Borders(left).Left
        End If
        If layout.Borders.Right.Visible Then
            Dim right As New IGF.Pen(layout.Borders.Right.Pen)
            _site.Borders.Right = New Report.Borders(right).Right
        End If
        If layout.Borders.Bottom.Visible Then
            Dim bottom As New IGF.Pen(layout.Borders.Bottom.Pen)
            _site.Borders.Bottom = New Report.Borders(bottom).Bottom
        End If

        '  サイト内の文字.
        For Each action As ActionEntity In layout.Actions
            Select Case action.Key.ToLowerInvariant
                Case "addtext"
                    ' Each text gets its own font and brush, built from the action's font name,
                    ' size and pen colour, and is placed at the action's left and top inside the
                    ' site.
                    Dim result As Report.Text.IText = _site.AddText(action.Bounds.Left, action.Bounds.Top)
                    Dim f As New IGF.Font(action.FontName, action.FontSize)
                    Dim g As New IGF.SolidColorBrush(New IGF.Color(action.Pen.Color))
                    result.Style = New Report.Text.Style(f, g)
                    ' When Values holds action.Value as a key, that entry's text is printed
                    ' instead: the value "Title" with Values("Title") = "May" prints "May", and
                    ' without that key prints "Title" itself. A value of Nothing makes ContainsKey
                    ' throw.
                    If Values.ContainsKey(action.Value) Then
                        result.AddContent(Values(action.Value).ToString)
                    Else
                        result.AddContent(action.Value)
                    End If
            End Select
        Next

    End Sub

    Public Overrides Function GetElement() As Object
        Return _site
    End Function

End Class
End Namespace
