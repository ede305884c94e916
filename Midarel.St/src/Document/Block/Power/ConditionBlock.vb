' Fills the cells of the calculation-condition block from the calculation pattern and parameters.
' CreateCellItem clones each template cell and picks a value by the cell ID: weekday/hour
' operation-grid marks, operation periods, operating hours, the item name, or a pattern property
' read by reflection. The hour cells run a full Energy calculation through GetSummary on the first
' model named in the pattern.
Imports System.Text.RegularExpressions

Imports Midarel.St.Entity
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Calculater
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.Util

Namespace Document.Block.Power

    ''' <summary>
    ''' 計算条件を表すブロックとして機能するレイアウトビルダーを表します。
    ''' </summary>
    Public Class ConditionBlock
        Inherits Document.Block.AbstractBlock

        ''' <summary>
        ''' Supplies the schedules, periods, item number and model list used for the cell values.
        ''' </summary>
        Private _calculatePattern As PatternEntity
        Private _parameter As Spc.Entity.Parameter
        Private _temperatureTable As DataTable

        ''' <summary>
        ''' このオブジェクトが表すブロックの要素名を取得します。
        ''' </summary>
        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "Condition"
            End Get
        End Property

        Public Sub New(baseBlock As ILayoutBuilder, _
                       layouts As SheetLayoutCollection, _
                       offsetDirectory As OffsetDictionary, _
                       calculatePattern As PatternEntity, _
                       parameter As Spc.Entity.Parameter, _
                       temperatureTable As DataTable)

            MyBase.New(baseBlock, layouts, offsetDirectory)

            _calculatePattern = calculatePattern
            _parameter = parameter
            _temperatureTable = temperatureTable
        End Sub

        ''' <summary>
        ''' Each source cell yields exactly one output cell. The order of the branches matters: the
        ''' underscore in "CoolOperation_" keeps IDs such as "CoolOperationPeriod" out of the grid
        ''' branch.
        ''' </summary>
        Protected Overrides Function CreateCellItem(source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Dim item As CellFormatEntity = source.Clone()

            If source.ID.StartsWith("CoolOperation_") OrElse source.ID.StartsWith("HeatOperation_") Then
                ' Takes the text before the first underscore, for example "CoolOperation" from
                ' "CoolOperation_1_9".
                Dim tempTarget As String = source.ID.Substring(0, source.ID.IndexOf("_"))

                ' For "CoolOperation_1_9", Weekday captures "1" and Hour captures "9". An ID with
                ' the right prefix but no such suffix throws FormatException below.
                Dim dayOfWeekGroup As Match = System.Text.RegularExpressions.Regex.Match(source.ID, _
                                                                                  tempTarget + "_(?<Weekday>\d)+_(?<Hour>\d+)", _
                                                                                  RegexOptions.Compiled)
                If Not dayOfWeekGroup.Success Then
                    Throw New FormatException(tempTarget + "_\d+\d+ の形式のみ有効です。")
                End If

                ' The digit is cast to DayOfWeek, where 0 is Sunday, so "1" becomes Monday.
                Dim weekday As DayOfWeek = CType(Integer.Parse(dayOfWeekGroup.Result("${Weekday}")), DayOfWeek)
                Dim hour As Integer = Integer.Parse(dayOfWeekGroup.Result("${Hour}"))

                ' For a Cool cell, the value is False when the cooling schedule contains that
                ' weekday and hour; Heat cells use the heating schedule the same way.
                Dim isOperated As Boolean = ((tempTarget.StartsWith("Cool", StringComparison.InvariantCultureIgnoreCase)) _
                                            AndAlso (Not _calculatePattern.CoolOperation.Contains(weekday, hour))) _
                        OrElse ((tempTarget.StartsWith("Heat", StringComparison.InvariantCultureIgnoreCase) _
                                 AndAlso (Not _calculatePattern.HeatOperation.Contains(weekday, hour))))

                ' So "*" is written for slots the matching schedule contains; any other slot keeps
                ' the template's text.
                If Not isOperated Then
                    item.Text.Value = "*"
                End If

            ElseIf (source.ID.StartsWith("CoolOperationPeriod")) Then
                ' "{0:m}" is the month/day pattern, formatted with the current culture.
                item.Text.Value = String.Format("{0:m} - {1:m}", _calculatePattern.CoolOperationFrom, _calculatePattern.CoolOperationTo)
            ElseIf (source.ID.StartsWith("HeatOperationPeriod")) Then
                item.Text.Value = String.Format("{0:m} - {1:m}", _calculatePattern.HeatOperationFrom, _calculatePattern.HeatOperationTo)

            ElseIf source.ID.Equals("CoolingHour") Then
                ' Each hour cell starts its own Energy calculation through GetSummary.
                item.Text.Value = GetCoolingHour().ToString()
            ElseIf source.ID.Equals("HeatingHour") Then
                item.Text.Value = GetHeatingHour().ToString()
            ElseIf source.ID.Equals("Item") Then

                ' The loop does not stop at a match: the last coefficient whose No equals the
                ' pattern's Item wins, and with no match the template text stays.
                For Each co As Spc.Entity.CoefficientEntity In _parameter.Constant.Coefficients
                    If co.No = _calculatePattern.Item Then
                        item.Text.Value = co.Name
                    End If
                Next

            Else
                ' Any other ID is taken as a property name of the calculation pattern, so template
                ' cell IDs must match its properties.
                item.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, _calculatePattern).ToString()
            End If

            Return New CellFormatEntity() {item}
        End Function

        ''' <summary>
        ''' 仮想ライフで計算された集計値を取得します。
        ''' </summary>
        ''' <returns>集計値。</returns>
        ''' <remarks>戻り値の <see cref="Summary"/> オブジェクトは <see cref="Midarel.Spc.Calculater"/>
        ''' で定義されたものです。</remarks>
        Protected Function GetSummary() As Summary
            ' Only the first model in the pattern is calculated. First throws
            ' InvalidOperationException if the list is empty or no parameter model has that
            ' NewName.
            Dim targetModel As String = _calculatePattern.Models.First()
            Dim model As ModelEntity = _parameter.Models.First(Function(m) m.NewName = targetModel)

            Dim calculator As New Energy(_calculatePattern, _parameter, model, _temperatureTable)

            Return calculator.NewSummary
        End Function

        ''' <summary>
        ''' 冷房の運転時間を取得します。
        ''' </summary>
        ''' <returns>運転時間。</returns>
        Protected Function GetCoolingHour() As Double
            Dim total As Summary = GetSummary()

            ' Cooling time counts OtherHour together with CoolHour, while heating time uses
            ' HeatHour alone.
            Return (total.CoolHour + total.OtherHour)
        End Function

        ''' <summary>
        ''' 暖房の運転時間を取得します。
        ''' </summary>
        ''' <returns>運転時間。</returns>
        Protected Function GetHeatingHour() As Double
            Dim total As Summary = GetSummary()

            Return (total.HeatHour)
        End Function

    End Class

End Namespace
