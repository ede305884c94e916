' Fills the "Total" block of the layout chain. Each template cell is copied once, and only a
' "RuleCheckNote" cell takes its text from the AnnotationResource that the constructor builds from
' the settings and equipment. AbstractBlock shifts the cells below earlier blocks and merges them
' into the matching sheets.
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Imports Midarel.Entity

Namespace Document.Block.Table
    ''' <summary>
    ''' 合計を作成するブロック
    ''' </summary>
    Public Class TotalBlock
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
                    ' GetOr is given an empty string as the fallback for the note; other IDs leave
                    ' the template text as it is.
                    copy.Text.Value = _annotationResource.RuleCheckNote.GetOr("")
            End Select
            Return {copy}
        End Function

        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Total"
            End Get
        End Property
    End Class
End Namespace
