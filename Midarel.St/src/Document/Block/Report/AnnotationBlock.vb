' Fills the note cells of the report's annotation area. Each template cell is copied, and its text
' is replaced by the matching text from an AnnotationResource built from the same settings and
' equipment. Cells left with no text lose their appearance. BlockFactory.CreateAnnotation chains
' this block once, after all the per-unit blocks, passing it the shared layout collection and
' offset dictionary.
Imports Midarel.St.Document.Resource.Annotation
Imports Midarel.St.Entity
Imports TLing = Midarel.St.Resource.Language

Namespace Document.Block.Report

    ''' <summary>
    ''' 注記ブロッククラス
    ''' <summary>
    ''' <remarks></remarks>
    Public Class AnnotationBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' Created once in the constructor from the same settings and equipment kept in the two
        ''' fields above, and read for every cell in CreateCellItem.
        ''' </summary>
        Private _annotationResource As AnnotationResource

        ''' <summary>Blockの名称</summary>
        ''' <value>注記データ</value>
        Public Overrides ReadOnly Property BlockName() As String
            Get
                Return "Annotation"
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseBlock">レイアウト情報構築に使用する情報</param>
        ''' <param name="layouts">過去の情報</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity _
                       )
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _equipment = equipment
            _annotationResource = New AnnotationResource(settings, equipment)
        End Sub

        ''' <summary>
        ''' 必要なセル群の作成
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) As System.Collections.Generic.IEnumerable(Of CellFormatEntity)

            ' All edits go to the value returned by Clone, and source is read only for its ID, so
            ' this method does not change the template entity passed in.
            Dim item As CellFormatEntity = source.Clone

            ' IDs not listed here keep the cloned template text. The first seven cases pass the
            ' template's own text to GetOr, while the later GetOr cases pass an empty string
            ' instead.
            Select Case source.ID
                Case "RuleCheckNote"
                    item.Text.Value = _annotationResource.RuleCheckNote.GetOr(item.Text.Value)
                Case "FactorNote"
                    item.Text.Value = _annotationResource.FactorNote.GetOr(item.Text.Value)
                Case "DivideCapacityNote"
                    item.Text.Value = _annotationResource.DivideCapacityNote.GetOr(item.Text.Value)
                Case "OutOfSpecificationsLimits"
                    item.Text.Value = _annotationResource.OutOfSpecificationsLimits.GetOr(item.Text.Value)
                Case "NormalOutdoorTemperature"
                    ' The cell ID and the resource member differ in name here and in the next
                    ' case: NormalOutdoorTemperature reads OutOfNormalOutdoorTemperature, and
                    ' NormalSelectionRate reads OutOfNormalSelectionRate.
                    item.Text.Value = _annotationResource.OutOfNormalOutdoorTemperature.GetOr(item.Text.Value)
                Case "NormalSelectionRate"
                    item.Text.Value = _annotationResource.OutOfNormalSelectionRate.GetOr(item.Text.Value)
                Case "ExceedsHeightBetweenIndoorLimitNote"
                    item.Text.Value = _annotationResource.ExceedsHeightBetweenIndoorLimitNote.GetOr(item.Text.Value)
                Case "BelowRatioIsNotRecommendedNote"
                    item.Text.Value = _annotationResource.BelowRatioIsNotRecommendedNote.GetOr("")
                Case "WithinRangeOfContactAgent"
                    item.Text.Value = _annotationResource.WithinRangeOfContactAgent.GetOr("")
                Case "TemperatureOutOfRangeForFAIntake"
                    ' Unlike the other cases, this one is a plain method call with no GetOr
                    ' argument, so its result is written straight into the cell.
                    item.Text.Value = _annotationResource.TemperatureOutOfRangeForFAIntake()
                Case "OutputMessage1"
                    item.Text.Value = _annotationResource.OutputMessage1.GetOr("")
                Case "OutputMessage2"
                    item.Text.Value = _annotationResource.OutputMessage2.GetOr("")
                Case "OutputMessage3"
                    item.Text.Value = _annotationResource.OutputMessage3.GetOr("")
                Case "OutputMessage4"
                    item.Text.Value = _annotationResource.OutputMessage4.GetOr("")
            End Select

            '空白の場合は外枠も出ない様にする
            If String.IsNullOrEmpty(item.Text.Value) Then
                ' The test runs after the Select, so it also covers IDs that matched no case but
                ' had empty template text. A new CellAppearanceEntity replaces whatever appearance
                ' the clone carried.
                item.Appearance = New CellAppearanceEntity()
            End If

            ' Each template cell yields exactly one output cell, whether or not its text was
            ' blanked.
            Return New CellFormatEntity() {item}
        End Function
    End Class

End Namespace
