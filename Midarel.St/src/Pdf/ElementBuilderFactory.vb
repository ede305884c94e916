' Maps a LayoutType to a new builder instance. This lets callers drive every element kind through
' the AbstractElementBuilder contract: set the parents, call Create, then read GetElement.
Namespace Pdf
    Public Class ElementBuilderFactory
#Region "コンストラクタ"

        Public Sub New()
        End Sub

#End Region

#Region "メソッド"

        ''' <summary>
        ''' 指定されたタイプに合わせたエレメントビルダーを作成する
        ''' </summary>
        Public Function CreateElementBuilder(ByVal type As LayoutType) As AbstractElementBuilder
            ' Starts as Nothing, so any LayoutType without a Case returns Nothing; callers must
            ' check for that before calling Create.
            Dim ElementBuilder As AbstractElementBuilder = Nothing

            ' Each call constructs a fresh builder, so builders from separate calls share no
            ' Values or parent properties.
            Select Case type
                Case LayoutType.Canvas
                    ElementBuilder = New CanvasElementBuilder
                Case LayoutType.Cell
                    ElementBuilder = New CellElementBuilder
                Case LayoutType.Report
                    ElementBuilder = New ReportElementBuilder
                Case LayoutType.Row
                    ElementBuilder = New RowElementBuilder
                Case LayoutType.Section
                    ElementBuilder = New SectionElementBuilder
                Case LayoutType.Segment
                    ElementBuilder = New SegmentElementBuilder
                Case LayoutType.Shape
                    ElementBuilder = New ShapeElementBuilder
                Case LayoutType.Site
                    ElementBuilder = New SiteElementBuilder
                Case LayoutType.Table
                    ElementBuilder = New TableElementBuilder

            End Select

            Return ElementBuilder
        End Function

#End Region

    End Class
End Namespace
