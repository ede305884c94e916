' Fills the indoor-unit section of the report from the layout's template cells. A cell whose ID
' needs unit marks is emitted once, with its unit added to the text. Every other template cell is
' cloned once per indoor setting, and each copy is shifted down by RowCount rows. Each copy is
' then filled from an IndoorDetails built for that setting, reading the property whose name is the
' cell ID. Option flags decide whether the heating row is visible and whether sensible-capacity
' cells show a dash instead of a value.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Document.Block.Report

    ''' <summary>
    ''' 室内機ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class IndoorUnitBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' Rows taken by each indoor unit's copy of a cell. The nth unit, counting from zero, lands
        ''' 2*n rows below the template, so the third unit is shifted by 4.
        ''' </summary>
        Private Const RowCount As Integer = 2

        ''' <summary>
        ''' Indoor settings enumerated in CreateCellItem. Their order decides the row order of the
        ''' units in the output.
        ''' </summary>
        Private _indoors As IEnumerable(Of Midarel.Entity.IndoorSetting)
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                Return "IndoorUnits"
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting) _
                , ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _indoors = indoors
            _settings = settings
            _equipment = equipment
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim addCells As CellFormatCollection = New CellFormatCollection()

            ' Unit-marked cells are headers shared by all units, so they are not repeated per
            ' unit.
            If NeedUnitMarks(source.ID) Then
                Dim addCell As CellFormatEntity = source.Clone()

                addCell.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)
                addCells.Add(addCell)

            Else
                ' Running row shift for this template cell. It restarts at 0 for every template
                ' cell, so each column of values lines up row for row across units.
                Dim offsetRowCount As Integer = 0
                ' An empty _indoors yields an empty collection, so only unit-marked cells appear
                ' for this block.
                For Each setting As Midarel.Entity.IndoorSetting In _indoors
                    Dim indoorDetail As New IndoorDetails(setting, _settings, _equipment)

                    Dim addCell As CellFormatEntity = source.Clone()
                    ' The shift is applied before it is incremented, so the first unit stays on
                    ' the template row and the next sits RowCount rows lower.
                    addCell.Offset(0, offsetRowCount)
                    offsetRowCount += RowCount
                    ' The clone is added before its content is set. Every branch below therefore
                    ' still emits a row copy, including "Const" cells left unchanged.
                    addCells.Add(addCell)

                    Select Case source.ID
                        Case "Const"
                            '定数 処理不要
                        Case "HeatingRow"
                            ' Heating rows are hidden when the cooling-only priority option is
                            ' set, and the value text is left as in the template.
                            addCell.RowVisible = Not _settings.OptionSetting.Specify.PriorityCoolingOnly
                        Case Else
                            If source.ID.EndsWith("SensibleCapacity") Then
                                ' With the indoor-only cooling check on, every ID ending in
                                ' SensibleCapacity shows "-" for all units, and its manufacture
                                ' type is cleared as well.
                                If _settings.OptionSetting.Specify.IndoorOnlyCoolingCheck Then
                                    addCell.Text.Value = "-"
                                    addCell.Text.ManufactureSetting.Type = String.Empty
                                Else
                                    ' The cell ID is passed as the property name to read from this
                                    ' unit's IndoorDetails, and the value is written as text.
                                    addCell.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, indoorDetail).ToString()
                                End If
                            Else
                                addCell.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, indoorDetail).ToString()
                            End If
                    End Select
                Next
            End If

            Return addCells
        End Function
    End Class

End Namespace
