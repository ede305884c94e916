' Creates a report segment inside the current section or, for nesting, inside the current segment,
' then applies the layout's content alignment, margins, paddings and visible borders. Any other
' parent type throws NotSupportedException. GetElement hands the new segment back so the layout
' manager makes it the current segment.
Imports System.Drawing.ContentAlignment
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Infragistics.Documents.Reports
Imports IGF = Infragistics.Documents.Reports.Graphics

Namespace Pdf
Public Class SegmentElementBuilder
    Inherits AbstractElementBuilder

    Dim _segment As Report.Segment.ISegment

    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        ' Cleared first so a failed call does not leave the previous segment to be returned.
        _segment = Nothing

        Select Case layout.ParentType
            Case LayoutType.Section
                _segment = Section.AddSegment
            Case LayoutType.Segment
                _segment = Segment.AddSegment
            Case Else
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.ISegment.")
        End Select

        '  セグメントに配置するアイテムの基準配置.
        Select Case layout.Alignment
            ' The nine ContentAlignment values are split by column into the horizontal setting
            ' here and by row into the vertical setting below, so MiddleRight gives Right and
            ' Middle; a value matching no case leaves that alignment as the library set it.
            Case TopLeft, MiddleLeft, BottomLeft
                _segment.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Left
            Case TopCenter, MiddleCenter, BottomCenter
                _segment.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Center
            Case TopRight, MiddleRight, BottomRight
                _segment.Alignment.Horizontal = Infragistics.Documents.Reports.Report.Alignment.Right
        End Select
        Select Case layout.Alignment
            Case TopLeft, TopCenter, TopRight
                _segment.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Top
            Case MiddleLeft, MiddleCenter, MiddleRight
                _segment.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Middle
            Case BottomLeft, BottomCenter, BottomRight
                _segment.Alignment.Vertical = Infragistics.Documents.Reports.Report.Alignment.Bottom
        End Select

        '  セグメントマージン.
        _segment.Margins = New Report.Margins(layout.Margin.Left, layout.Margin.Right, layout.Margin.Top, layout.Margin.Bottom)
        '  セグメントパディング.
        _segment.Paddings = New Report.Paddings(layout.Padding.Left, layout.Padding.Right, layout.Padding.Top, layout.Padding.Bottom)

        '  セグメント罫線.
        If layout.Borders.Top.Visible Then
            ' A Borders object is built from this one pen and only the matching side is taken, so
            ' each side gets its own pen; sides not marked visible are left unchanged.
            Dim top As New IGF.Pen(layout.Borders.Top.Pen)
            _segment.Borders.Top = New Report.Borders(top).Top
        End If
        If layout.Borders.Left.Visible Then
            Dim left As New IGF.Pen(layout.Borders.Left.Pen)
            _segment.Borders.Left = New Report.Borders(left).Left
        End If
        If layout.Borders.Right.Visible Then
            Dim right As New IGF.Pen(layout.Borders.Right.Pen)
            _segment.Borders.Right = New Report.Borders(right).Right
        End If
        If layout.Borders.Bottom.Visible Then
            Dim bottom As New IGF.Pen(layout.Borders.Bottom.Pen)
            _segment.Borders.Bottom = New Report.Borders(bottom).Bottom
        End If

    End Sub

    Public Overrides Function GetElement() As Object
        Return _segment
    End Function

End Class
End Namespace
