' Adds a row to the current table, which is the only parent accepted; any other parent type throws
' NotSupportedException. Row height is the layout height, fixed or relative according to
' HeightType, and only the top and bottom margins apply.
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Namespace Pdf
Public Class RowElementBuilder
    Inherits AbstractElementBuilder

    Private _row As Infragistics.Documents.Reports.Report.Table.ITableRow

    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        ' Cleared first so a row from an earlier call is never returned.
        _row = Nothing

        Select Case layout.ParentType
            Case LayoutType.Table
                _row = Table.AddRow
            Case Else
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.Table.ITableRow.")
        End Select

        '  サイズ設定.
        If layout.HeightType = SizeType.Fixed Then
            _row.Height = New Infragistics.Documents.Reports.Report.FixedHeight(layout.Bounds.Height)
        Else
            _row.Height = New Infragistics.Documents.Reports.Report.RelativeHeight(layout.Bounds.Height)
        End If

        '  行マージン.
        _row.Margins = New Infragistics.Documents.Reports.Report.VerticalMargins(layout.Margin.Top, CType(layout.Margin.Bottom, Single))

    End Sub

    Public Overrides Function GetElement() As Object
        Return _row
    End Function

End Class
End Namespace
