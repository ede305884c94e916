' Fills the outdoor-unit list table, producing exactly one clone per template cell. Only the
' "RuleCheckNote" cell is changed, receiving the rule-check note from an AnnotationResource. That
' resource is built once from the settings and equipment given at construction and reused for
' every cell. Every other cell keeps its template content.
Imports Midarel.St.Entity

Namespace Document.Block.Table

    ''' <summary>
    ''' 室外機リスト
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorListBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' Created once in the constructor, so every cell reads annotations from the same settings
        ''' and equipment.
        ''' </summary>
        Private _annotationResource As AnnotationResource

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                Return "OutdoorList"
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _equipment = equipment

            _annotationResource = New AnnotationResource(settings, equipment)
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim addCell As CellFormatEntity = source.Clone()

            'セル内容追加
            Select Case source.ID
                Case "RuleCheckNote"
                    ' GetOr is given "" as the fallback text for the note.
                    addCell.Text.Value = _annotationResource.RuleCheckNote().GetOr("")
            End Select
            Return New CellFormatEntity() {addCell}
        End Function
    End Class

End Namespace
