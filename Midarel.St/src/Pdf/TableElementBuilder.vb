' Adds a report table under the current section, segment, site or cell, then applies the layout's
' width, height, margins, paddings and visible borders. Any other parent type throws
' NotSupportedException. GetElement returns the table so the layout manager makes it the parent of
' later rows.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Infragistics.Documents.Reports
Imports IGF = Infragistics.Documents.Reports.Graphics


Namespace Pdf
Public Class TableElementBuilder
    Inherits AbstractElementBuilder

    Dim _table As Report.Table.ITable


    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        ' Cleared first so a table from an earlier call is never returned.
        _table = Nothing

        Select Case layout.ParentType
            Case LayoutType.Section
                _table = Section.AddTable
            Case LayoutType.Segment
                _table = Segment.AddTable
            Case LayoutType.Site
                ' Only under a site is the table placed at the layout's left and top.
                _table = Site.AddTable(layout.Bounds.Left, layout.Bounds.Top)
            Case LayoutType.Cell
                _table = Cell.AddTable
            Case Else
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.Table.ITable.")
        End Select

        '  幅設定.
        If layout.WidthType = SizeType.Fixed Then
            ' Fixed uses the bounds as an absolute width; otherwise the number becomes a relative
            ' width, and height below follows the same rule.
            _table.Width = New Report.FixedWidth(layout.Bounds.Width)
        Else
            _table.Width = New Report.RelativeWidth(layout.Bounds.Width)
        End If

        '  高さ設定.
        If layout.HeightType = SizeType.Fixed Then
            _table.Height = New Report.FixedHeight(layout.Bounds.Height)
        Else
            _table.Height = New Report.RelativeHeight(layout.Bounds.Height)
        End If

        _table.Margins = New Report.Margins(layout.Margin.Left, layout.Margin.Right, layout.Margin.Top, layout.Margin.Bottom)
        _table.Paddings = New Report.Paddings(layout.Padding.Left, layout.Padding.Right, layout.Padding.Top, layout.Padding.Bottom)

        '  テーブル罫線.
        If layout.Borders.Top.Visible Then
            ' Each visible side takes only the matching side of a Borders object built from its
            ' pen; hidden sides are left unchanged.
            Dim top As New IGF.Pen(layout.Borders.Top.Pen)
            _table.Borders.Top = New Report.Borders(top).Top
        End If
        If layout.Borders.Left.Visible Then
            Dim left As New IGF.Pen(layout.Borders.Left.Pen)
            _table.Borders.Left = New Report.Borders(left).Left
        End If
        If layout.Borders.Right.Visible Then
            Dim right As New IGF.Pen(layout.Borders.Right.Pen)
            _table.Borders.Right = New Report.Borders(right).Right
        End If
        If layout.Borders.Bottom.Visible Then
            Dim bottom As New IGF.Pen(layout.Borders.Bottom.Pen)
            _table.Borders.Bottom = New Report.Borders(bottom).Bottom
        End If

    End Sub

    Public Overrides Function GetElement() As Object
        Return _table
    End Function

End Class
End Namespace
