' Fills cells of the energy-saving data sheet with annual electricity, CO2 and unit figures for
' models. ElectricityBlock emits one row per distinct model name in the calculation pattern. For
' each name it looks up a comparison model, skips models that are not output targets, and fills
' the cell from a value chosen by substring matches on the cell ID. SummaryBlock reuses the same
' per-model helpers, but sums them over all eligible models into a single cell, with IsTotal
' forced on so repeated names raise the unit count. ModelSalesDivision steers the block name,
' which model collection is searched, the output filter and whether new or old summaries are used.
Imports Midarel.St.Entity
Imports Midarel.Spc.Calculater
Imports Midarel.Spc.Entity
Imports Midarel.Entity
Imports VALRIVIA.Framework.Util

Namespace Document.Block.Power
    ''' <summary>
    ''' 省エネデータシートに商品の集計を行う基本的なクラスです.
    ''' </summary>
    Public Class ElectricityBlock
        Inherits AbstractBlock

#Region "フィールド"
        ''' <summary>
        ''' 比較元機種が省エネデータシートに出力対象でない場合に設定される機種名称を表します.
        ''' </summary>
        Protected Const NoneName As String = "none"

        ''' <summary>
        ''' 現在指定されている計算パターンを表します.
        ''' </summary>
        Private _calculatePattern As PatternEntity

        ''' <summary>
        ''' 定数情報を表します.
        ''' </summary>
        Private _parameter As Spc.Entity.Parameter

        ''' <summary>
        ''' 温度テーブルを表します.
        ''' </summary>
        Private _temperatureTable As DataTable

        ''' <summary>
        ''' 計算対象の機種全てに対する集計を行う場合はTrue, 
        ''' 現在の機種に対する集計を行う場合はFalse.
        ''' </summary>
        Private _isTotal As Boolean = False

        ''' <summary>
        ''' 集計対象の室外機/室内機区分を表します.
        ''' </summary>
        Private _ModelSalesDivision As SalesDivision
#End Region

#Region "プロパティ"
        ''' <summary>
        ''' ブロック名を取得します.
        ''' </summary>
        Public Overrides ReadOnly Property BlockName() As String
            Get
                ' The name depends on both the division and IsTotal, giving six possible names;
                ' any division outside the three cases throws instead of returning a name.
                Select Case ModelSalesDivision
                    Case Power.SalesDivision.New
                        Return If(_isTotal, "TotalNewElectricity", "NewElectricity")
                    Case Power.SalesDivision.Old
                        Return If(_isTotal, "TotalOldElectricity", "OldElectricity")
                    Case Power.SalesDivision.Other
                        Return If(_isTotal, "TotalOtherElectricity", "OtherElectricity")
                    Case Else
                        Throw New InvalidOperationException("ModelSalesDivision に不正な値が設定されています")
                End Select
            End Get
        End Property

        ''' <summary>
        ''' 計算パターンを取得します.
        ''' </summary>
        Protected ReadOnly Property CalculatePattern() As PatternEntity
            Get
                Return _calculatePattern
            End Get
        End Property


        ''' <summary>
        ''' 定数データを取得します.
        ''' </summary>
        Protected ReadOnly Property Parameter() As Spc.Entity.Parameter
            Get
                Return _parameter
            End Get
        End Property

        ''' <summary>
        ''' 出力対象の機種を全ての機種とする場合にTrue, 現在選択されている機種だけを対象とする場合Falseを取得/設定します.
        ''' </summary>
        Public Property IsTotal() As Boolean
            Get
                Return _isTotal
            End Get
            Set(value As Boolean)
                _isTotal = value
            End Set
        End Property

        ''' <summary>
        ''' 集計対象の区分を設定します.
        ''' </summary>
        Friend Property ModelSalesDivision() As SalesDivision
            Get
                Return _ModelSalesDivision
            End Get
            Set(value As SalesDivision)
                _ModelSalesDivision = value
            End Set
        End Property
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' インスタンスを生成します.
        ''' </summary>
        ''' <param name="baseBlock">連結する基底ブロック</param>
        ''' <param name="layouts">帳票テンプレートデータ</param>
        ''' <param name="calculatePattern">計算パターン</param>
        ''' <param name="parameter">定数</param>
        ''' <param name="temperatureTable">温度テーブルデータ</param>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal calculatePattern As PatternEntity, _
                       ByVal parameter As Spc.Entity.Parameter, _
                       ByVal temperatureTable As DataTable, _
                       ByVal viewSetting As ViewOptionEntity)
            ' The base constructor runs first; ViewSetting is then assigned through the base
            ' members rather than stored in a field of this class.
            MyBase.New(baseBlock, layouts, offsetDirectory)
            Me.ViewSetting = viewSetting
            _calculatePattern = calculatePattern
            _parameter = parameter
            _temperatureTable = temperatureTable
        End Sub

#End Region

#Region "メソッド"
        ''' <summary>
        ''' 省エネデータシートの一覧部分に出力するセルデータを作成します.
        ''' </summary>
        ''' <param name="source">書式が設定された空のセルデータ</param>
        ''' <returns>情報が設定されたセルデータ</returns>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Dim formats As New CellFormatCollection()
            Dim rowCount As Integer = 0
            ' GetModelList yields one entry per distinct model name in pattern order; with IsTotal
            ' off, each quantity stays 1.
            For Each total As TotalEntity In GetModelList()
                Dim model As ModelEntity = GetCompareModel(total.ModelName)
                ' A skipped model uses no row position, so the rows that are written stay
                ' contiguous.
                If model Is Nothing OrElse Not IsOutputTarget(model) Then
                    Continue For
                End If

                Dim format As CellFormatEntity = CreateCellItem(source, model, total)
                ' Each kept cell moves down by its index among kept models: the third kept model
                ' lands two rows below the template, even if earlier models were skipped.
                format.Offset(0, rowCount)
                rowCount += 1
                formats.Add(format)
            Next

            Return formats
        End Function

        ''' <summary>
        ''' 省エネデータシートの一覧部分に出力する項目のセルデータを作成します.
        ''' </summary>
        ''' <param name="source">書式が設定されたセルデータ</param>
        ''' <param name="model">機種データ</param>
        ''' <param name="total">集計された数量データを保持するデータ</param>
        ''' <returns>項目情報が設定されたセルデータ</returns>
        Private Overloads Function CreateCellItem(ByVal source As CellFormatEntity, _
                                        ByVal model As ModelEntity, _
                                        ByVal total As TotalEntity) As CellFormatEntity
            ' Each row works on a clone, so the template cell keeps its formatting for the next
            ' model.
            Dim format As CellFormatEntity = source.Clone()
            ' A new Energy is built for every row; the CO2 factor comes from the per-instance
            ' cache after the first lookup for that country.
            Dim engine As Energy = GetEnergy(model)
            Dim co2 As Double = GetCO2Constant(_calculatePattern.Country)
            ' The checks run in order and the first substring match wins. An ID naming no
            ' calculation but containing "Model" is read from the model entity; any other ID is
            ' read from the total entity.
            If source.ID.Contains("CoolingElectricity") Then
                '冷房年間消費電力量
                format.Text.Value = GetCoolingElectricity(engine, total.Quantity).ToString()
            ElseIf source.ID.Contains("CoolingCO2") Then
                'CO2排出量(冷房)
                format.Text.Value = GetCoolingCO2(engine, total.Quantity, co2).ToString()
            ElseIf source.ID.Contains("HeatingElectricity") Then
                '暖房年間消費電力量
                format.Text.Value = GetHeatingElectricity(engine, total.Quantity).ToString()
            ElseIf source.ID.Contains("HeatingCO2") Then
                'CO2排出量(暖房)
                format.Text.Value = GetHeatingCO2(engine, total.Quantity, co2).ToString()
            ElseIf source.ID.Contains("AnnualElectricity") Then
                '冷暖房年間消費電力量
                format.Text.Value = GetAnnualElectricity(engine, total.Quantity).ToString()
            ElseIf source.ID.Contains("AnnualCO2") Then
                'CO2排出量(冷暖房)
                format.Text.Value = GetAnnualCO2(engine, total.Quantity, co2).ToString()
            ElseIf source.ID.Contains("Model") Then
                ' Every "Model" in the ID is removed to get the property name, for example
                ' "ModelName" reads the model's Name property.
                format.Text.Value = ReflectionUtils.GetPropertyValue(source.ID.Replace("Model", String.Empty), model).ToString()
            Else
                ' The whole ID is taken as a property of the total entity, for example "Quantity"
                ' reads the unit count.
                format.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, total).ToString()
            End If

            ' Only Double-typed cells without their own format get the shared numeric format; a
            ' FormatString already set on the template is kept.
            If String.IsNullOrEmpty(format.Text.FormatString) AndAlso format.Text.ManufactureSetting.Type.ToLowerInvariant() = "system.double" Then
                format.Text.FormatString = GetNumericFormatString()
            End If

            Return format
        End Function

        ''' <summary>
        ''' 比較元機種に対する比較先の機種情報を取得します.
        ''' </summary>
        ''' <param name="modelName">比較元機種名称</param>
        ''' <returns>比較先機種が存在する場合, 機種情報. 存在しない場合NULL.</returns>
        Protected Function GetCompareModel(ByVal modelName As String) As ModelEntity
            ' The Other division searches Parameter.Others; New and Old both search
            ' Parameter.Models.
            Dim collection As ModelCollection = If(ModelSalesDivision = Power.SalesDivision.Other, _
                                                   Parameter.Others, _
                                                   Parameter.Models)
            ' Callers treat a Nothing result as no comparison model and skip that name.
            Return collection.GetEntity(modelName)
        End Function

        ''' <summary>
        ''' 比較元機種が比較作業に必要か否かを取得します.
        ''' </summary>
        ''' <param name="model">比較作業の確認を行う機種</param>
        ''' <returns>出力する場合True, しない場合False.</returns>
        Protected Function IsOutputTarget(ByVal model As ModelEntity) As Boolean
            ' In the New division every model found is output. Old and Other need an OldName that
            ' is neither empty nor "none".
            If ModelSalesDivision = Power.SalesDivision.New Then
                Return True
            Else
                If String.IsNullOrEmpty(model.OldName) OrElse model.OldName.Equals(NoneName) Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function

        ''' <summary>
        ''' 指定された国のCO2換算係数を取得します.
        ''' </summary>
        ''' <param name="country">国名</param>
        ''' <returns>国に対するCO2換算係数</returns>
        Protected Function GetCO2Constant(ByVal country As String) As Double
            ' A Static local in an instance method, so each block keeps one cache across calls.
            ' Keys are the country as passed while matching ignores case, so "Japan" and "JAPAN"
            ' get separate entries with the same factor.
            Static caching As Dictionary(Of String, Double) = New Dictionary(Of String, Double)

            If caching.ContainsKey(country) Then
                Return caching(country)
            Else
                For Each emission As EmissionEntity In _parameter.Constant.Emissions
                    If String.Equals(emission.Name.ToUpperInvariant(), country.ToUpperInvariant()) Then
                        caching.Add(country, emission.CO2)
                        Return emission.CO2
                    End If
                Next

                ' An unknown country gives a factor of 0 and is not cached, so every later call
                ' rescans the list and every CO2 value comes out as 0.
                Return 0
            End If
        End Function

        ''' <summary>
        ''' 指定された機種に対応するエネルギーデータを集約するデータを取得します.
        ''' </summary>
        ''' <param name="model">機種</param>
        ''' <returns>エネルギーデータ</returns>
        Protected Function GetEnergy(ByVal model As ModelEntity) As Energy
            ' Only the model differs between calls; the pattern, parameters and temperature table
            ' are the ones given at construction.
            Return New Energy(_calculatePattern, _parameter, model, _temperatureTable)
        End Function

        ''' <summary>
        ''' エネルギーデータを集約しているデータを取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <returns>周波数別に集約されたデータ</returns>
        Protected Function GetSummary(ByVal energy As Energy) As Summary
            ' New uses NewSummary; both Old and Other use OldSummary.
            Return If(ModelSalesDivision = Power.SalesDivision.New, _
                      energy.NewSummary, _
                      energy.OldSummary)
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対する冷房年間消費電力量を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <returns>冷房年間消費電力量</returns>
        Protected Function GetCoolingElectricity(ByVal energy As Energy, ByVal quantity As Integer) As Double
            Dim energySummary As Summary = GetSummary(energy)
            ' Cooling counts cooling power plus other power, multiplied by the units: 300 + 50
            ' with 3 units gives 1050.
            Return (energySummary.TwoRoomCoolPower + _
                    energySummary.TwoRoomOtherPower) * quantity
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対するCO2排出量(冷房)を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <param name="co2">CO2換算係数</param>
        ''' <returns>CO2排出量(冷房)</returns>
        Protected Function GetCoolingCO2(ByVal energy As Energy, ByVal quantity As Integer, _
                                         ByVal co2 As Double) As Double
            ' Multiplies by the country factor and divides by 1000: 1050 with a factor of 0.5
            ' gives 0.525.
            Return GetCoolingElectricity(energy, quantity) * co2 / 1000
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対する暖房年間消費電力量を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <returns>暖房年間消費電力量</returns>
        Protected Function GetHeatingElectricity(ByVal energy As Energy, _
                                                 ByVal quantity As Integer) As Double
            Dim energySummary As Summary = GetSummary(energy)
            ' Heating uses heating power alone, multiplied by the units.
            Return energySummary.TwoRoomHeatPower * quantity
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対するCO2排出量(暖房)を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <param name="co2">CO2換算係数</param>
        ''' <returns>CO2排出量(暖房)</returns>
        Protected Function GetHeatingCO2(ByVal energy As Energy, ByVal quantity As Integer, _
                                         ByVal co2 As Double) As Double
            Return GetHeatingElectricity(energy, quantity) * co2 / 1000
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対する冷暖房年間消費電力量を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <returns>冷暖房年間消費電力量</returns>
        Protected Function GetAnnualElectricity(ByVal energy As Energy, _
                                                ByVal quantity As Integer) As Double
            ' Both parts use the same quantity, so this is (cool + other + heat) × quantity.
            Return GetCoolingElectricity(energy, quantity) + GetHeatingElectricity(energy, quantity)
        End Function

        ''' <summary>
        ''' 指定されたエネルギーデータに対するCO2排出量(冷暖房)を取得します.
        ''' </summary>
        ''' <param name="energy">エネルギーデータ</param>
        ''' <param name="quantity">台数</param>
        ''' <param name="co2">CO2換算係数</param>
        ''' <returns>CO2排出量(冷暖房)</returns>
        Protected Function GetAnnualCO2(ByVal energy As Energy, _
                                        ByVal quantity As Integer, _
                                        ByVal co2 As Double) As Double
            ' Both parts share the factor and the division by 1000, so this equals annual
            ' electricity × co2 / 1000.
            Return GetCoolingCO2(energy, quantity, co2) + GetHeatingCO2(energy, quantity, co2)
        End Function

        ''' <summary>
        ''' 計算対象になる機種の一覧を取得します.
        ''' </summary>
        ''' <returns>計算期間中の機種一覧</returns>
        Protected Function GetModelList() As TotalCollection
            ' Repeated names in the pattern collapse into one entry each. With IsTotal on, the
            ' pattern A, B, A gives A = 2 and B = 1; with it off, it gives A = 1 and B = 1.
            Dim totals As New TotalCollection()
            For Each modelName As String In _calculatePattern.Models
                Dim total As TotalEntity = Nothing
                If totals.TryGetEntity(modelName, total) Then
                    If _isTotal Then
                        ' A repeat is only counted when totalling; otherwise the first occurrence
                        ' fixes the quantity at 1.
                        total.Quantity += 1
                    End If
                Else
                    Dim entity As New TotalEntity(modelName)
                    ' The first occurrence of a name always starts at one unit.
                    entity.Quantity = 1
                    totals.Add(entity)
                End If
            Next

            Return totals
        End Function
#End Region

    End Class

    ''' <summary>
    ''' 省エネデータシートの年間消費電力量, CO2排出量(会社合計)を出力するためのクラスです.
    ''' </summary>
    Public Class SummaryBlock
        Inherits ElectricityBlock

#Region "プロパティ"

        ''' <summary>
        ''' ブロック名を取得します.
        ''' </summary>
        Public Overrides ReadOnly Property BlockName() As String
            Get
                ' The name depends on the division alone; IsTotal does not change it here.
                Select Case ModelSalesDivision
                    Case SalesDivision.New
                        Return "NewSummary"
                    Case SalesDivision.Old
                        Return "OldSummary"
                    Case SalesDivision.Other
                        Return "OtherSummary"
                    Case Else
                        Throw New InvalidOperationException("ModelSalesDivision に不正な値が設定されています")
                End Select
            End Get
        End Property
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' インスタンスを生成します.
        ''' </summary>
        ''' <param name="baseBlock">連結する基底ブロック</param>
        ''' <param name="layouts">帳票テンプレートデータ</param>
        ''' <param name="calculatePattern">計算パターン</param>
        ''' <param name="parameter">定数</param>
        ''' <param name="temperatureTable">温度テーブルデータ</param>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal calculatePattern As PatternEntity, _
                       ByVal parameter As Spc.Entity.Parameter, _
                       ByVal temperatureTable As DataTable, _
                       ByVal viewSetting As ViewOptionEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory, _
                       calculatePattern, parameter, temperatureTable, viewSetting)
            ' Set after the base constructor so that GetModelList counts repeated names and every
            ' sum covers all units; a caller can still turn it off afterwards.
            IsTotal = True
        End Sub

#End Region

#Region "メソッド"
        ''' <summary>
        ''' 省エネデータシートの一覧部分に出力するセルデータを作成します.
        ''' </summary>
        ''' <param name="source">書式が設定された空のセルデータ</param>
        ''' <returns>情報が設定されたセルデータ</returns>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            ' Returns exactly one cell with no row offset, unlike the base block, which writes one
            ' row per model.
            Dim format As CellFormatEntity = source.Clone()
            ' The substring order matches the base block. Each branch hands the matching per-model
            ' helper to a summing loop, and an ID matching none of them keeps the cloned text.
            If source.ID.Contains("CoolingElectricity") Then
                '冷房年間消費電力量
                format.Text.Value = SummaryElectricity(AddressOf GetCoolingElectricity).ToString()
            ElseIf source.ID.Contains("CoolingCO2") Then
                'CO2排出量(冷房)
                format.Text.Value = SummaryCO2(AddressOf GetCoolingCO2).ToString()
            ElseIf source.ID.Contains("HeatingElectricity") Then
                '暖房年間消費電力量
                format.Text.Value = SummaryElectricity(AddressOf GetHeatingElectricity).ToString()
            ElseIf source.ID.Contains("HeatingCO2") Then
                'CO2排出量(暖房)
                format.Text.Value = SummaryCO2(AddressOf GetHeatingCO2).ToString()
            ElseIf source.ID.Contains("AnnualElectricity") Then
                '冷暖房年間消費電力量
                format.Text.Value = SummaryElectricity(AddressOf GetAnnualElectricity).ToString()
            ElseIf source.ID.Contains("AnnualCO2") Then
                'CO2排出量(冷暖房)
                format.Text.Value = SummaryCO2(AddressOf GetAnnualCO2).ToString()
            ElseIf source.ID.Contains("Quantity") Then
                ' Counts units, not distinct models: A, B, A gives 3.
                format.Text.Value = GetQuantity().ToString()
            End If

            If String.IsNullOrEmpty(format.Text.FormatString) AndAlso format.Text.ManufactureSetting.Type.ToLowerInvariant() = "system.double" Then
                format.Text.FormatString = GetNumericFormatString()
            End If

            Return New CellFormatEntity() {format}
        End Function

        ''' <summary>
        ''' 年間消費電力量を取得します.
        ''' </summary>
        ''' <param name="behavior">集計動作を表すデリゲート</param>
        ''' <returns>年間消費電力量</returns>
        Private Function SummaryElectricity(ByVal behavior As Func(Of Energy, Integer, Double)) As Double
            Dim total As Double = 0
            ' Uses the same lookup and filter as the base rows, so the total equals the sum of
            ' those rows' values.
            For Each model As TotalEntity In GetModelList()
                Dim compareModel As ModelEntity = GetCompareModel(model.ModelName)
                If compareModel Is Nothing OrElse Not IsOutputTarget(compareModel) Then
                    Continue For
                End If

                ' For example, A with quantity 2 giving 700 and B giving 350 add up to 1050; with
                ' no eligible models the result is 0.
                total += behavior(GetEnergy(compareModel), model.Quantity)
            Next

            Return total
        End Function

        ''' <summary>
        ''' CO2排出量を取得します.
        ''' </summary>
        ''' <param name="behavior">集計動作を表すデリゲート</param>
        ''' <returns>CO2排出量</returns>
        Private Function SummaryCO2(ByVal behavior As Func(Of Energy, Integer, Double, Double)) As Double
            Dim total As Double = 0
            For Each model As TotalEntity In GetModelList()
                Dim compareModel As ModelEntity = GetCompareModel(model.ModelName)
                If compareModel Is Nothing OrElse Not IsOutputTarget(compareModel) Then
                    Continue For
                End If

                ' The factor is looked up for each model from the pattern's country; after the
                ' first lookup it comes from the cache.
                total += behavior(GetEnergy(compareModel), model.Quantity, GetCO2Constant(CalculatePattern.Country))
            Next

            Return total
        End Function

        ''' <summary>
        ''' 全ての機種の台数を取得します.
        ''' </summary>
        ''' <returns>機種数</returns>
        Private Function GetQuantity() As Integer
            Dim total As Integer = 0
            ' Goes through the same distinct-name list, so repeated names are already folded into
            ' their quantities.
            For Each model As TotalEntity In GetModelList()
                If Not IsCountTarget(model.ModelName) Then
                    Continue For
                End If

                total += model.Quantity
            Next

            Return total
        End Function

        ''' <summary>
        ''' 台数を集計する対象であればTrue, そうでないならFalseを取得します.
        ''' </summary>
        ''' <param name="modelName">機種名称</param>
        ''' <returns>集計する場合True, そうでないならFalse.</returns>
        Private Function IsCountTarget(ByVal modelName As String) As Boolean
            ' In the New division every name is counted, even one with no comparison model. Other
            ' divisions apply the same filter as the electricity and CO2 sums, so there the count
            ' and the sums cover the same models.
            If ModelSalesDivision <> Power.SalesDivision.New Then
                Dim model As ModelEntity = GetCompareModel(modelName)
                If model Is Nothing OrElse Not IsOutputTarget(model) Then
                    Return False
                End If
            End If

            Return True
        End Function
#End Region
    End Class
End Namespace
