' Fills the temperature-condition cells, producing exactly one clone per template cell.
' Unit-marked cells get their units, and the heating row is hidden under the cooling-only priority
' option. The "ReferTechnicalDocumentForFAIntake" cell gets annotation text. Every other ID is
' read as a property name from the system settings and written as text.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Document.Block.Report

    ''' <summary>
    ''' 温度条件ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class TemperatureBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                Return "Temperature"
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _equipment = equipment
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim addCell As CellFormatEntity = source.Clone()

            If NeedUnitMarks(source.ID) Then
                addCell.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)
            ElseIf source.ID.Equals("HeatingRow") Then
                addCell.RowVisible = Not _settings.OptionSetting.Specify.PriorityCoolingOnly
            ElseIf source.ID.Equals("ReferTechnicalDocumentForFAIntake") Then
                ' A new AnnotationResource is created from the current settings and equipment each
                ' time this cell is met.
                addCell.Text.Value = New AnnotationResource(_settings, _equipment).ReferTechnicalDocumentForFAIntake()
            Else
                ' The cell ID is used as the name of the SystemSetting property to read. If the
                ' read gave Nothing, ToString would raise a NullReferenceException.
                Dim value As Object = ReflectionUtils.GetPropertyValue(source.ID, _settings.SystemSetting)
                addCell.Text.Value = value.ToString()
            End If

            Return New CellFormatEntity() {addCell}
        End Function
    End Class

End Namespace
