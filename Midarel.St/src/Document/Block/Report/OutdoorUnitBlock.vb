' Fills the report cells for one outdoor unit, described by the OutdoorDetails given at
' construction. Each template cell is cloned exactly once. Its ID is matched against a chain of
' prefixes in a fixed order: system type, model names, position, connected indoor count, total
' pipe length, property name, heating row, unit marks, and suppressed heating capacity. An ID that
' matches none of these is filled by reading the OutdoorDetails property named by the ID. Because
' the first match wins, any ID starting with one of the earlier prefixes never reaches the
' unit-mark or reflection branches.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.My.Resources

Namespace Document.Block.Report

    ''' <summary>
    ''' 室外機ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorUnitBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' The single outdoor unit this block describes. It is read for every cell, and it is also
        ''' handed to the pipe-length calculator.
        ''' </summary>
        Private _unitSetting As OutdoorDetails

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                Return "OutdoorUnit"
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal unitSetting As OutdoorDetails)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            ' View options are copied into the base class's ViewSetting here, before any cell is
            ' created.
            ViewSetting = settings.OptionSetting.View
            _settings = settings
            _equipment = equipment
            _unitSetting = unitSetting
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim addCell As CellFormatEntity = source.Clone()

            If source.ID.StartsWith("SystemType") Then
                ' UnitType is converted to its integer value for the lookup. When no unit entity
                ' matches, the template text is kept.
                Dim unit As UnitEntity = UnitManager.Instance().GetUnitEntity(CInt(_unitSetting.UnitType))
                If unit IsNot Nothing Then
                    addCell.Text.Value = unit.Name
                End If
            ElseIf source.ID.StartsWith("ModelName") Then
                ' The text after "ModelName" is a zero-based index into the combination list, so
                ' "ModelName2" gives 2, which is the third model. A non-numeric suffix makes
                ' Integer.Parse throw.
                Dim position As Integer = Integer.Parse(source.ID.Replace("ModelName", String.Empty))
                Dim combinations As List(Of String) = _unitSetting.Combination
                ' An index past the end shows "-". For example, with two combinations, ModelName2
                ' finds Count 2, which is not greater than 2, so it shows "-".
                If combinations.Count > position Then
                    addCell.Text.Value = combinations(position)
                Else
                    addCell.Text.Value = "-"
                End If
            ElseIf source.ID.StartsWith("OutdoorUnitPosition") Then
                ' Only the values 1, 2 and 3 map to labels. Any other value leaves the template
                ' text as it is.
                Select Case _unitSetting.OutdoorUnitPosition
                    Case 1
                        addCell.Text.Value = OptionStrings.PositionUpper
                    Case 2
                        addCell.Text.Value = OptionStrings.PositionCenter
                    Case 3
                        addCell.Text.Value = OptionStrings.PositionLower
                    Case Else
                End Select
            ElseIf source.ID.StartsWith("ConnectedIndoorCount") Then
                addCell.Text.Value = _unitSetting.ConnectedIndoorNo.Count.ToString()
            ElseIf source.ID.StartsWith("TotalPipeLength") Then
                ' A new calculator is built for each matching cell from the same settings,
                ' equipment and unit.
                Dim calc As SystemValueCalculater = New SystemValueCalculater(_settings, _equipment, _unitSetting)
                addCell.Text.Value = calc.GetTotalActualPipeLength().Value.ToString()
            ElseIf source.ID.StartsWith("PropertyName") Then
                addCell.Text.Value = _settings.SystemSetting.PropertyName

            ElseIf source.ID.Equals("HeatingRow") Then
                addCell.RowVisible = Not _settings.OptionSetting.Specify.PriorityCoolingOnly
            ElseIf NeedUnitMarks(source.ID) Then
                addCell.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)
            ElseIf source.ID.EndsWith("HeatingCapacity") AndAlso Not _unitSetting.IsOutputHeating() Then
                addCell.Text.Value = "--"
                addCell.Text.ManufactureSetting.Type = String.Empty
            Else
                ' Fallback: the cell ID is used as a property name on the OutdoorDetails.
                addCell.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, _unitSetting).ToString()
            End If

            Return New CellFormatEntity() {addCell}
        End Function
    End Class

End Namespace
