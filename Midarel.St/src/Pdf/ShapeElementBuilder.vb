' Uses the current site's existing shape collection rather than creating a new element. It then
' adds one line for each action whose key is "addline" in any letter case, and ignores all other
' actions.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Infragistics.Documents.Reports
Imports IGF = Infragistics.Documents.Reports.Graphics

Namespace Pdf
Public Class ShapeElementBuilder
    Inherits AbstractElementBuilder

    Dim _shape As Report.Shapes.IShapes

    Public Overrides Sub Create(layout As Entity.LayoutEntity)

        Dim ae As ActionEntity

        _shape = Nothing

        Select Case layout.ParentType
            Case LayoutType.Site
                _shape = Site.Shapes
            Case LayoutType.Shape
                _shape = Me.Shape
            Case Else
                Throw New NotSupportedException("Selected parentType can't Infragistics.Documents.Reports.Report.Shapes.IShapes.")
        End Select

        For Each ae In layout.Actions
            Select Case ae.Key.ToLowerInvariant
                Case "addline"
                    ' The bounds give the line's ends, from left-top to right-bottom, so bounds at
                    ' (10, 20) sized 100 by 0 draw a horizontal line to (110, 20).
                    With _shape.AddLine
                        .Pen = New IGF.Pen(ae.Pen)
                        .Pen.Width = ae.LineSize
                        .X1 = ae.Bounds.Left
                        .X2 = ae.Bounds.Right
                        .Y1 = ae.Bounds.Top
                        .Y2 = ae.Bounds.Bottom
                    End With
            End Select
        Next

    End Sub

    Public Overrides Function GetElement() As Object
        Return _shape
    End Function

End Class
End Namespace
