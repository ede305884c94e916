' Fills the "Price" block in the chain of layout blocks. Every template cell is copied one for
' one, and only the cell with ID "RuleCheckNote" gets text, taken from an AnnotationResource built
' from the settings and equipment given to the constructor. AbstractBlock handles placement, row
' offsets and merging into the sheets.
Imports Midarel.St.Entity
Imports Midarel.St.Sheets
Imports Midarel.Entity

Namespace Document.Block.Table
    ''' <summary>
    ''' 価格一覧を作成するブロック
    ''' </summary>
    Public Class PriceBlock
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
                    ' An empty string is passed to GetOr as the fallback text for the note; cells
                    ' with any other ID keep their template text.
                    copy.Text.Value = _annotationResource.RuleCheckNote.GetOr("")
            End Select
            Return {copy}
        End Function

        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Price"
            End Get
        End Property
    End Class
End Namespace
