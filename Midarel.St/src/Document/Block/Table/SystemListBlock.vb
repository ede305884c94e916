' Fills the "SystemList" block of the layout chain. Each template cell becomes a single copy, and
' the "RuleCheckNote" cell alone receives the note text from an AnnotationResource created in the
' constructor from the given settings and equipment. Offsets and merging with earlier blocks are
' handled in AbstractBlock.
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Imports Midarel.Entity
Imports Midarel.St.Manager

Namespace Document.Block.Table
    ''' <summary>
    ''' システムのリストを作成するブロック
    ''' </summary>
    Public Class SystemListBlock
        Inherits AbstractBlock

        Private _settings As Settings
        Private _equipment As EquipmentEntity
        Private _annotationResource As AnnotationResource

        Public Sub New(baseBlock As ILayoutBuilder, _
                       layouts As SheetLayoutCollection, _
                       offsetDirectory As OffsetDictionary, _
                       settings As Settings, _
                       equipment As EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)

            _settings = settings
            _equipment = equipment
            _annotationResource = New AnnotationResource(settings, equipment)
        End Sub

        Protected Overrides Function CreateCellItem(source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim copy As CellFormatEntity = source.Clone

            Select Case source.ID
                Case "RuleCheckNote"
                    ' Uses an empty string as the GetOr fallback for the note; cells with other
                    ' IDs are returned with their template text unchanged.
                    copy.Text.Value = _annotationResource.RuleCheckNote.GetOr("")
            End Select
            Return {copy}
        End Function

        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "SystemList"
            End Get
        End Property
    End Class
End Namespace
