Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Infragistics.Documents.Reports

Namespace Pdf
''' <summary>
''' Builds a section. A section may only be placed directly under the report.
''' </summary>
Public Class SectionElementBuilder
    Inherits AbstractElementBuilder

    ''' <summary>
    ''' Holds the section made by the latest Create call. GetElement hands it to the manager, which
    ''' uses it as the parent for later entries.
    ''' </summary>
    Dim _section As Report.Section.ISection

    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        ' Cleared first, so a failed Create never leaves an earlier layout's section to be
        ' returned.
        _section = Nothing

        Select Case layout.ParentType
            Case LayoutType.Report
                ' Each section entry adds a new section to the shared report instead of reusing
                ' one.
                _section = Report.AddSection
            Case Else
                ' Any other parent throws, which stops building the rest of the page.
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.ISection.")
        End Select

        '  セクションマージン.
        _section.PageMargins = New Report.Margins(layout.Margin.Left, layout.Margin.Right, layout.Margin.Top, layout.Margin.Bottom)
        '  セクションパディング.
        _section.PagePaddings = New Report.Paddings(layout.Padding.Left, layout.Padding.Right, layout.Padding.Top, layout.Padding.Bottom)
        '  用紙サイズ.
        _section.PageSize = New Report.PageSize(layout.Bounds.Width, layout.Bounds.Height)

    End Sub

    Public Overrides Function GetElement() As Object
        Return _section
    End Function

End Class
End Namespace
