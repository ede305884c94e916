' Fills the pipe-length table, either for one system or, when IsAll is set, under the all-systems
' layout name. Cell IDs carry a kind prefix and a pipe diameter, such as "Gas12.7", or only a
' diameter for row headings. The diameter is parsed with the invariant culture and used to look up
' the lengths stored per size in _systemData.Pipes. Sizes not present leave the template text
' unchanged. When three-pipe (Flex) units are involved, DischargeRequired switches the gas label
' and the gas values to a discharge-plus-gas breakdown. IsAll must be set before BlockName is read
' or cells are built, because it changes both the layout name and which settings DischargeRequired
' inspects.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity
Imports System.Globalization

Namespace Document.Block.Report

    ''' <summary>
    ''' 配管長ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PipeLengthBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _systemData As Entity.SystemListEntity
        ''' <summary>
        ''' False by default, which selects the per-system "PipeLength" layout.
        ''' </summary>
        Private _isAll As Boolean = False

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                If IsAll Then
                    Return "TotalPipeLength"
                Else
                    Return "PipeLength"
                End If
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal systemData As SystemListEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _systemData = systemData
        End Sub

        Public Property IsAll() As Boolean
            Get
                Return _isAll
            End Get
            Set(ByVal value As Boolean)
                _isAll = value
            End Set
        End Property

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim provider As CultureInfo = CultureInfo.InvariantCulture
            Dim addCell As CellFormatEntity = source.Clone()

            ' "GasItem" is tested before the "Gas" prefix. Otherwise GetPipeSize would be asked to
            ' parse "Item" and Double.Parse would throw.
            If source.ID.Equals("GasItem") Then
                addCell.Text.Value = GetGasItem()
            Else
                If source.ID.StartsWith("Total") Then
                    Dim size As Double = GetPipeSize(source.ID, "Total")
                    ' The size must exist in this system's pipe table. Sizes the system does not
                    ' use keep the template cell's text.
                    If _systemData.Pipes.Exists(size) Then
                        addCell.Text.Value = _systemData.Pipes(size).Total.ToString()
                    End If
                ElseIf source.ID.StartsWith("Gas") Then
                    Dim size As Double = GetPipeSize(source.ID, "Gas")
                    If _systemData.Pipes.Exists(size) Then
                        addCell.Text.Value = GetGasSideBreakdown(size)
                    End If
                ElseIf source.ID.StartsWith("Liquid") Then
                    Dim size As Double = GetPipeSize(source.ID, "Liquid")
                    If _systemData.Pipes.Exists(size) Then
                        addCell.Text.Value = _systemData.Pipes(size).Liquid.ToString()
                    End If
                Else
                    If NeedUnitMarks(source.ID) Then
                        addCell.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)

                    ElseIf Double.TryParse(source.ID, NumberStyles.Any, provider, Nothing) Then
                        addCell.Text.Value = "φ" & GetPipeDisplayString(GetPipeSize(source.ID, String.Empty))

                    End If
                End If
            End If

            Return New CellFormatEntity() {addCell}
        End Function

        ''' <summary>
        ''' With IsAll, a discharge column is needed if any outdoor setting is Flex. Otherwise only
        ''' the outdoor setting whose number matches this system's No is checked.
        ''' </summary>
        Private Function DischargeRequired() As Boolean
            If IsAll Then
                Return _settings.OutdoorSettings.ContainsFlex()
            Else
                Return _settings.OutdoorSettings.GetOutdoorSetting(_systemData.No).UnitType.IsFlex()
            End If
        End Function

        Private Function GetGasItem() As String
            Dim gasItem As String
            If DischargeRequired() Then
                gasItem = OptionStrings.ReportThreePipeGasSideItem
            Else
                gasItem = OptionStrings.ReportGasSideItem
            End If

            ' The label gets the unit text registered under "LengthUnits".
            Return GetTextWithUnit("LengthUnits", gasItem)
        End Function

        Private Function GetGasSideBreakdown(ByVal size As Double) As String
            Dim breakdown As String

            Dim gas As Double = _systemData.Pipes(size).Gas
            ' Without a discharge pipe, the cell shows only the gas length.
            If Not DischargeRequired() Then
                breakdown = gas.ToString()
            Else
                Dim discharge As Double = _systemData.Pipes(size).Discharge
                ' Shows the sum followed by its parts, so discharge 2 and gas 3 give "5(2/3)".
                breakdown = String.Format("{0}({1}/{2})", discharge + gas, discharge, gas)
            End If

            Return breakdown
        End Function

        ''' <summary>
        ''' Removes every occurrence of kind from the ID, not only a leading one, and parses the
        ''' rest as a float with the invariant culture. For example, "Liquid6.35" with kind "Liquid"
        ''' gives 6.35. An empty kind parses the whole ID.
        ''' </summary>
        Private Function GetPipeSize(ByVal id As String, ByVal kind As String) As Double
            Dim style As NumberStyles = NumberStyles.Float
            Dim provider As CultureInfo = CultureInfo.InvariantCulture

            If String.IsNullOrEmpty(kind) Then
                Return Double.Parse(id, style, provider)
            Else
                Return Double.Parse(id.Replace(kind, String.Empty), style, provider)
            End If
        End Function
    End Class

End Namespace
