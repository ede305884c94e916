' Builds the cells of the catalog rows on the outdoor-unit sheet. The constructor checks that
' every outdoor setting has the given unit type. It also prepares one OutdoorCatalogCondition that
' all later catalog lookups reuse and change. CreateSpecicationCellItem handles a few fixed row
' IDs directly. For other rows it walks the outdoors, skips those whose identifier string was
' already emitted, and asks CreateOutdoorCellItem for their columns. That method gets capacities
' from GetCapacitiesSource, text from GetCellText and visibility from IsValidItem. It advances a
' ByRef column counter so each outdoor's cells land to the right of the previous one's.
Imports System.Collections.Generic
Imports Midarel.Entity

Namespace Document.Block.Report

    ''' <summary>
    ''' 室外ユニットシートのCatalog行を入力するクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorCatalogBlock
        Inherits CatalogBlock

        ''' <summary>
        ''' カタログマネージャーを取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Dim _catalogManager As New Manager.CatalogDataManager(CatalogType.Outdoor)

        ''' <summary>
        ''' ユニット種別を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _unitType As Midarel.UnitTypes

        ''' <summary>
        ''' 室外ユニットのリストを取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _outdoors As IEnumerable(Of OutdoorSetting)

        ''' <summary>
        ''' 設定を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _settings As Settings

        ''' <summary>
        ''' 機器情報を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _equipment As EquipmentEntity

        ''' <summary>
        ''' 仕様選択に使用する項目を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _condition As Entity.OutdoorCatalogCondition

        ''' <summary>
        ''' ブロック名を取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property BlockName As String
            Get
                ' The block is identified by this name.
                Return "OutdoorCatalog"
            End Get
        End Property

        ''' <summary>
        ''' インスタンスを生成します。
        ''' </summary>
        ''' <param name="baseBlock"></param>
        ''' <param name="layouts"></param>
        ''' <param name="offsetDirectory"></param>
        ''' <param name="unitType">室外ユニット種別</param>
        ''' <param name="outdoors">室外ユニットのリスト</param>
        ''' <param name="settings">設定</param>
        ''' <param name="equipment">機器情報</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As Entity.SheetLayoutCollection, ByVal offsetDirectory As OffsetDictionary, ByVal unitType As UnitTypes, ByVal outdoors As IEnumerable(Of OutdoorSetting), ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            ' Unlike other blocks, the base CatalogBlock also receives the settings.
            MyBase.New(baseBlock, layouts, offsetDirectory, settings)

            '室外ユニットを全て室内ユニット種別に関連したモデルのデータに絞る。
            For Each out As OutdoorSetting In outdoors
                ' Throws on the first outdoor whose UnitType differs from unitType. An empty
                ' sequence passes and later produces no columns in the default branch of
                ' CreateSpecicationCellItem.
                If out.UnitType <> unitType Then Throw New ArgumentException("モデル種別の異なる室内機が含まれています。", "indoor")
            Next

            Me._unitType = unitType
            ' The sequence is enumerated here and again for every default-branch cell in
            ' CreateSpecicationCellItem.
            Me._outdoors = outdoors
            Me._settings = settings
            Me._equipment = equipment
            '仕様選択用の項目を作成して、各常に中に設定
            Me._condition = New Entity.OutdoorCatalogCondition With {.Frequency = equipment.Frequency, .Customer = equipment.Customer, .ModelType = unitType.ToString}
        End Sub

        ''' <summary>
        ''' 機種名行のセルを構築します。
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns>項目のリスト</returns>
        ''' <remarks></remarks>
        Protected Overrides Function CreateModelNameCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            Dim item As Entity.CellFormatEntity = source.Clone

            ' The model name row has a single cell, taken from the model for _unitType, whatever
            ' the number of outdoors.
            Dim outdoor As OutdoorModel = _equipment.GetOutdoorModel(_unitType)
            item.Text.Value = outdoor.Name

            Return New Entity.CellFormatEntity() {item}

        End Function

        ''' <summary>
        ''' 室外ユニット仕様行のセルを構築します。
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns>項目のリスト</returns>
        ''' <remarks></remarks>
        Protected Overrides Function CreateSpecicationCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            ' outdoorIDs and rowCount are new on each call. Duplicate checking and column offsets
            ' therefore apply within one specification row only.
            Dim xCollect As New Entity.CellFormatCollection
            Dim outdoorIDs As New List(Of String)

            '重複カウントの処理
            Dim rowCount As Integer = 0

            ' The four named IDs produce one cell each, regardless of how many outdoors exist.
            ' Every other ID goes to the per-outdoor loop.
            Select Case source.ID

                Case "GasSizeItem"
                    Dim gas As Entity.CellFormatEntity = source.Clone
                    ' Only flex unit types replace the label; other types keep the layout's text.
                    If _unitType.IsFlex = True Then
                        gas.Text.Value = "Suction gas side"
                    End If
                    xCollect.Add(gas)
                Case "CoolingStandard"
                    Dim Temp_Manager As New Manager.TemperatureDefaultsManager
                    Dim Temp_DefaultsOutdoor As Entity.DefaultsOutdoorEntity _
                       = Temp_Manager.GetDefault(TemperatureSourceCondition.Create(_settings)).Outdoor

                    Dim standard As Entity.CellFormatEntity = source.Clone
                    ' The layout text acts as a format string, with {0} replaced by the standard
                    ' cooling temperature.
                    standard.Text.Value = String.Format(source.Text.Value, Temp_DefaultsOutdoor.Cooling.Standard)
                    xCollect.Add(standard)
                Case "CoolingSeem2"
                    Dim Manager As New Manager.TemperatureCoefficientManager()
                    ' The formula is looked up for _unitType with the literal key "*" from the
                    ' capacity data built from the settings.
                    Dim outdoorFormula As Entity.OutdoorFormula = Manager.GetCapacity(TemperatureSourceCondition.Create(_settings)).OutdoorFormulas.GetFormula(_unitType, "*")

                    Dim seem2 As Entity.CellFormatEntity = source.Clone
                    seem2.Text.Value = String.Format(source.Text.Value, outdoorFormula.CoolingSeem2)
                    ' The row is hidden when CoolingSeem2 is zero. The text is still formatted.
                    seem2.RowVisible = (outdoorFormula.CoolingSeem2 <> 0)
                    xCollect.Add(seem2)
                Case "HeatingTemperature"
                    Dim heating As Entity.CellFormatEntity = source.Clone
                    ' Uses the "TemperatureUnits" unit marks rather than the cell's own ID.
                    heating.Text.Value = GetTextWithUnit("TemperatureUnits", _settings.SystemSetting.HeatingTemperature.ToString)
                    xCollect.Add(heating)
                Case Else
                    ' Two outdoors that give the same identifier get columns only once. For
                    ' example, two outdoors with the same capacity name, PMV flag and high-heating
                    ' flag yield a single set of columns, taken from the first of them.
                    For Each outdoor As OutdoorSetting In Me._outdoors
                        Dim detail As Entity.OutdoorDetails = New Entity.OutdoorDetails(outdoor, _settings, _equipment)
                        '室外情報を識別する文字列を作成
                        Dim identifier As String = Me.CreateOutdoorIdentifier(detail)
                        '識別文字列が未使用なら左側にある室内ユニット情報を使用して入力欄を作成する
                        If Not outdoorIDs.Contains(identifier) Then
                            outdoorIDs.Add(identifier)
                            ' rowCount is passed ByRef, so the next distinct outdoor's cells start
                            ' where this one's stopped.
                            xCollect.AddRange(Me.CreateOutdoorCellItem(source, detail, rowCount))
                        End If
                    Next
            End Select
            Return xCollect
        End Function

        ''' <summary>
        ''' 室外を識別するための文字列を作成します。
        ''' </summary>
        ''' <param name="detail">室外</param>
        ''' <returns>室外を識別する文字</returns>
        ''' <remarks></remarks>
        Private Function CreateOutdoorIdentifier(ByVal detail As Entity.OutdoorDetails) As String
            '同一と見なす項目を並べた文字列を作成する。
            '能力名とPMVキットの有無があれば異なる室外と見なす。
            '北米の場合は天吊カセット型の有無があれば異なる室外と見なす。
            '高暖房モードを使用している場合、それが異なれば異なる室外と見なす。
            Dim result As String = String.Format("{0}_{1}", detail.CapacityName, detail.IsConnectedPmv)
            ' Only for the "NorthAmerica" customer does the concealed-duct flag separate outdoors.
            ' For example, a capacity named A with a PMV kit and no high-heating mode gives
            ' "A_True_False" elsewhere and "A_True_False_False" there.
            If _equipment.Customer.Equals("NorthAmerica") Then
                result &= String.Format("_{0}", detail.IsConnectedConcealedDuct)
            End If
            result &= String.Format("_{0}", detail.UseHighHeatingMode)
            Return result
        End Function

        ''' <summary>
        ''' 室外ユニット行のセルを構築します。
        ''' </summary>
        ''' <param name="source">元になるセル</param>
        ''' <param name="detail">室外ユニット</param>
        ''' <param name="offsetColumn">集合ラベルがある場合、オフセット量</param>
        ''' <returns>室外ユニット行のセルリスト</returns>
        ''' <remarks></remarks>
        Private Function CreateOutdoorCellItem(ByVal source As Entity.CellFormatEntity, ByVal detail As Entity.OutdoorDetails, ByRef offsetColumn As Integer) As IEnumerable(Of Entity.CellFormatEntity)
            ' offsetColumn is read and advanced. The caller sees the next free column after this
            ' method returns.
            Dim xCollect As New Entity.CellFormatCollection

            '識別文字列を切り出す
            Dim identifier As String = source.ID.Replace(CombinationPrefix, String.Empty)

            '室外ユニット拡張情報の能力数ループ 
            For Each capacity As OutdoorCapacity In Me.GetCapacitiesSource(source, detail)
                Dim item As Entity.CellFormatEntity = source.Clone
                ' The cell's ID with CombinationPrefix removed selects both the text and the
                ' validity rule.
                Dim value As String = Me.GetCellText(identifier, source.Text.Value, capacity, detail)
                ' An invalid item is still added, so its columns stay taken. It keeps the cloned
                ' layout text and has its row hidden.
                If Me.IsValidItem(identifier, value) Then
                    item.Text.Value = value
                Else
                    item.RowVisible = False
                End If
                ' Each cell is shifted by the current counter before the counter is incremented. A
                ' combination of three capacities starting at column offset 2 therefore uses
                ' offsets 2, 3 and 4.
                item.Offset(offsetColumn, 0)
                xCollect.Add(item)
                '項目を出力する度にオフセットを1つ右にずらす。
                offsetColumn += 1
            Next

            '集合ラベル以外の場合は、オフセットで使用した所まで見出し項目をコピーする
            If Not Me.IsCombination(source) Then
                ' A non-combination row has one cell per outdoor. It is widened to cover as many
                ' columns as the combination row. For example, with three combination entries the
                ' offset is 2, so the counter goes n to n+1 in the loop and then to n+3, and the
                ' cell is extended by 2 and merged.
                Dim offset As Integer = detail.Combination.Count - 1
                offsetColumn += offset

                For Each copyItem As Entity.CellFormatEntity In xCollect
                    copyItem.OffsetLast(offset, 0)
                    copyItem.Appearance.Merge = True
                Next
            End If

            Return xCollect
        End Function

        ''' <summary>
        ''' 項目が有効かを判断します。
        ''' </summary>
        ''' <param name="identifier">識別文字列</param>
        ''' <param name="cellText">セルに書き込む文字列</param>
        ''' <returns>有効な場合は真、それ以外は偽</returns>
        ''' <remarks></remarks>
        Private Function IsValidItem(ByVal identifier As String, ByVal cellText As String) As Boolean
            '一部のセルは特定の条件を満たしていない場合、空白にする
            Select Case identifier
                ' Discharge-side rows apply only to flex unit types.
                Case "DischargeSize", "ConnectingMethodDischargeSide"
                    Return Me._unitType.IsFlex
                Case "RefrigerantType", "BalanceSize", "ConnectingMethodBalanceSide"
                    ' An empty string or "-" hides the row. "-" is what GetCatalogSpecification
                    ' returns when the catalog has no value, and an empty string is what
                    ' GetPipeString returns for a zero balance pipe size.
                    Return Not String.IsNullOrEmpty(cellText) AndAlso Not cellText.Equals("-")
                Case "MaxExternalStaticPressure"
                    ' The "MiddleEast" customer hides this row.
                    Return Me._settings.Customer <> "MiddleEast"
                Case "RatedEER"
                    ' Each of the following efficiency rows is shown only if the unit type reports
                    ' that it can output that value.
                    Return Me._unitType.CanOutputRatedEER
                Case "IEER"
                    Return Me._unitType.CanOutputIntegratedEER
                Case "RatedCOP"
                    Return Me._unitType.CanOutputRatedCOP
                Case "SCHE"
                    Return Me._unitType.CanOutputSCHE
                Case Else
                    ' All other identifiers are always shown.
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' 室外のセル値に使用するデータソースを取得します。
        ''' </summary>
        ''' <param name="cell">セル情報</param>
        ''' <param name="detail">室外</param>
        ''' <returns>データソース</returns>
        ''' <remarks></remarks>
        Private Function GetCapacitiesSource(ByVal cell As Entity.CellFormatEntity, ByVal detail As Entity.OutdoorDetails) As IEnumerable(Of OutdoorCapacity)
            '集合ラベルの時
            If Me.IsCombination(cell) Then
                '選択された能力・組み合わせの能力数ループ
                Dim capacities As New List(Of OutdoorCapacity)
                For Each combination As String In detail.Combination
                    ' For a combination label, each entry is looked up under the block's unit
                    ' type. The capacities keep the order of detail.Combination.
                    capacities.Add(Me._equipment.GetOutdoorCapacity(_unitType, combination))
                Next
                Return capacities
            Else
                ' For all other rows, one capacity comes from the outdoor's own unit type and
                ' capacity number.
                Return New OutdoorCapacity() {Me._equipment.GetOutdoorCapacity(detail.UnitType, detail.CapacityNo)}
            End If
        End Function

        ''' <summary>
        ''' 室外ユニットのセル値を取得します。
        ''' </summary>
        ''' <param name="identifier">識別文字列</param>
        ''' <param name="baseText">データベース上の文字列</param>
        ''' <param name="capacity">能力</param>
        ''' <param name="detail">室外ユニット</param>
        ''' <returns>セル値</returns>
        ''' <remarks></remarks>
        Private Function GetCellText(ByVal identifier As String, ByVal baseText As String, ByVal capacity As OutdoorCapacity, ByVal detail As Entity.OutdoorDetails) As String
            ' Cases that Return give the final text. OperationHeatingTemperatureRange, when
            ' heating is allowed, and Case Else without unit marks fall out of the Select to the
            ' catalog lookup at the end.
            Select Case identifier
                Case "Const"
                    Return baseText
                Case "Horsepower"
                    ' Horsepower is shown with the "PowerUnits" unit marks.
                    Return Me.GetTextWithUnit("PowerUnits", capacity.HorsePower.ToString)
                Case "CapacityName"
                    Return capacity.Name
                Case "CoolingCapacity"
                    ' "f1" gives one decimal place, so 22.35 becomes "22.4".
                    Return detail.ConditionalCoolingCapacity.ToString("f1")
                Case "HeatingCapacity"
                    ' If cooling-only priority is set or the capacity is cooling-only, heating is
                    ' shown as "--".
                    If Me._settings.OptionSetting.Specify.PriorityCoolingOnly OrElse capacity.IsCoolingOnly Then
                        Return "--"
                    Else
                        Return detail.ConditionalHeatingCapacity.ToString("f1")
                    End If
                Case "NominalCoolingCapacity"
                    Return detail.NominalCoolingCapacity.ToString("f1")

                Case "NominalHeatingCapacity"
                    If Me._settings.OptionSetting.Specify.PriorityCoolingOnly OrElse capacity.IsCoolingOnly Then
                        Return "--"
                    Else
                        Return detail.NominalHeatingCapacity.ToString("f1")
                    End If

                Case "HighHeatingModeCapacity"
                    ' High-heating capacity is shown only when the outdoor uses high-heating mode.
                    If detail.UseHighHeatingMode = False Then
                        Return "--"
                    Else
                        Return detail.ReviseHeatingCapacity.ToString("f1")
                    End If
                    '-----------------カタログから検索-----------------------
                Case "CoolingRunningCurrent"
                    ' The "MiddleEast" customer never shows running current.
                    If Me._settings.Customer = "MiddleEast" Then
                        Return "--"
                    End If
                    ' The catalog value wins. The capacity's own running current is used only when
                    ' the catalog gives "-".
                    Return Me.GetCatalogOrDefaultSpecification(identifier, capacity.Name, detail.IsConnectedConcealedDuct, detail.IsConnectedPmv, capacity.CoolingRunningCurrent.ToString)
                Case "HeatingRunningCurrent"
                    If Me._settings.Customer = "MiddleEast" Then
                        Return "--"
                    End If
                    ' For cooling-only capacities the default is "-", so when the catalog also has
                    ' nothing, the cell shows "-".
                    Return Me.GetCatalogOrDefaultSpecification(identifier, capacity.Name, detail.IsConnectedConcealedDuct, detail.IsConnectedPmv, If(capacity.IsCoolingOnly, "-", capacity.HeatingRunningCurrent.ToString))
                Case "OvercurrentProtection"
                    Return capacity.OvercurrentProtection.ToString("f1")
                Case "MinimumCircuit"
                    Return capacity.MinimumCircuit.ToString("f1")
                Case "GasSize"
                    ' The main power, chosen by the HorsepowerCheck option, selects the pipe. A
                    ' zero size from the manager gives an empty cell.
                    Return Me.GetPipeString(AddressOf Manager.UnitManager.Instance.GetMainGasPipe, capacity.MainPower(Me._settings.OptionSetting.Specify.HorsepowerCheck))
                Case "DischargeSize"
                    Return Me.GetPipeString(AddressOf Manager.UnitManager.Instance.GetMainDischargePipe, capacity.MainPower(Me._settings.OptionSetting.Specify.HorsepowerCheck))
                Case "LiquidSize"
                    Return Me.GetPipeString(AddressOf Manager.UnitManager.Instance.GetMainLiquidPipe, capacity.MainPower(Me._settings.OptionSetting.Specify.HorsepowerCheck))
                Case "BalanceSize"
                    Dim unitManager As Manager.UnitManager = Manager.UnitManager.Instance
                    ' The lambda adapts GetBalancePipe, which takes only the unit type, to the
                    ' Func signature GetPipeString expects. The horsepower argument is ignored.
                    Return Me.GetPipeString(Function(unitType As Integer, horsepower As Double) unitManager.GetBalancePipe(unitType), capacity.HorsePower)
                Case "HeightDiffUpper"
                    '許容高低差VIIがあり、
                    'マスタ検索用情報は室外情報のため室内情報を空でいれている
                    '上
                    Return (New Manager.AllowableManager).GetMaxInOutDiffHeight(capacity.UnitType, capacity.Name, Nothing, capacity.PhaseSystem, capacity.HorsePower, UnitPosition.Upper, 0, 0, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly).ToString("f1")
                Case "HeightDiffLower"
                    ' Same lookup as the upper case but with UnitPosition.Lower. Indoor inputs are
                    ' passed as Nothing and zeros.
                    Return (New Manager.AllowableManager).GetMaxInOutDiffHeight(capacity.UnitType, capacity.Name, Nothing, capacity.PhaseSystem, capacity.HorsePower, UnitPosition.Lower, 0, 0, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly).ToString("f1")
                Case "MaxCapacityRange"
                    ' The catalog text acts as a format string that receives the minimum and
                    ' maximum selection as {0} and {1}.
                    Return String.Format(Me.GetCatalogSpecification(identifier, capacity.Name, detail.IsConnectedConcealedDuct, detail.IsConnectedPmv), detail.MinSelection, detail.MaxSelection)
                Case "MaxEquivationLength"
                    ' "f0" rounds the length to a whole number.
                    Return (New Manager.AllowableManager).GetFurthestLengthEquivalent(detail.UnitType, detail.CapacityName, detail.IsConnectedPmv, detail.PhaseSystem, detail.HorsePower, detail.IsHighEffeciency, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly, _settings.Customer).ToString("f0")
                Case "MaxRealLength"
                    Return (New Manager.AllowableManager).GetMaxFurtherstLengthActual(detail.UnitType, detail.CapacityName, detail.IsConnectedPmv, detail.PhaseSystem, detail.HorsePower, detail.IsHighEffeciency, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode, detail.IsCoolingOnly, _settings.Customer).ToString("f0")
                Case "MaxTotalPipeRealLength"
                    Return (New Manager.AllowableManager).GetMaxTotalLength(detail.UnitType, detail.CapacityName, detail.IsConnectedPmv, detail.PhaseSystem, detail.HorsePower, detail.ContainsOverBoundaryDxIFRA, detail.IndoorSelectionMode).ToString("f0")
                Case "MaximumConnection"
                    ' The maximum connection count is shown as it is, with no format.
                    Return detail.MaxConnection.ToString()
                Case "OperationHeatingTemperatureRange"
                    '暖房運転室外吸い込みDB温度範囲の表示可否を判定
                    If (Me._settings.OptionSetting.Specify.PriorityCoolingOnly = True OrElse capacity.IsCoolingOnly = True) Then
                        ' When heating is allowed, no Return is reached and the range comes from
                        ' the catalog lookup below.
                        Return "--"
                    End If

                Case Else
                    ' If unit marks are needed, the layout's own text gets them. Otherwise the
                    ' identifier is looked up in the catalog.
                    If Me.NeedUnitMarks(identifier) Then
                        Return Me.GetTextWithUnit(identifier, baseText)
                    End If
            End Select
            ' This is the shared fallback for every case that did not return: a catalog lookup by
            ' identifier and capacity name.
            Return Me.GetCatalogSpecification(identifier, capacity.Name, detail.IsConnectedConcealedDuct, detail.IsConnectedPmv)
        End Function

        ''' <summary>
        ''' 仕様検索を行い、仕様が無い場合はデフォルト値を返します。
        ''' </summary>
        ''' <param name="identifier">識別文字列</param>
        ''' <param name="capacityName">能力名</param>
        ''' <param name="withDucted">アップが設定済みであればTrue</param>
        ''' <param name="withPmvKit">PMVキットが設定済みであればTrue</param>
        ''' <param name="defaultSpec">デフォルト値</param>
        ''' <returns>仕様</returns>
        ''' <remarks></remarks>
        Private Function GetCatalogOrDefaultSpecification(ByVal identifier As String, ByVal capacityName As String, ByVal withDucted As Boolean, ByVal withPmvKit As Boolean, ByVal defaultSpec As String) As String
            Dim capacitySpec As String = Me.GetCatalogSpecification(identifier, capacityName, withDucted, withPmvKit)
            ' "-" is the not-found marker from GetCatalogSpecification, not an actual catalog
            ' value.
            If capacitySpec.Equals("-") Then
                Return defaultSpec
            Else
                Return capacitySpec
            End If
        End Function

        ''' <summary>
        ''' 配管径を取得します。
        ''' </summary>
        ''' <param name="getPipeMethod">配管径を取得するメソッド</param>
        ''' <param name="horsepower">能力(HP)</param>
        ''' <returns>配管径</returns>
        ''' <remarks></remarks>
        Private Function GetPipeString(ByVal getPipeMethod As Func(Of Integer, Double, Double), ByVal horsepower As Double) As String
            ' The pipe method receives the block's unit type and the given horsepower.
            Dim pipeSize As Double = getPipeMethod.Invoke(Me._unitType, horsepower)
            ' A zero size means no pipe and yields an empty string, which for BalanceSize hides
            ' the row in IsValidItem.
            If pipeSize <> 0 Then
                Return "φ" & Me.GetPipeDisplayString(pipeSize)
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' カタログの仕様状態を取得します。
        ''' </summary>
        ''' <param name="specificationName">返還用パラメータ</param>
        ''' <param name="capacityName">能力名</param>
        ''' <param name="withDucted">天吊ダクトの有無</param>
        ''' <param name="withPmvKit">PMVキットの有無</param>
        ''' <returns>仕様</returns>
        ''' <remarks></remarks>
        Private Function GetCatalogSpecification(ByVal specificationName As String, ByVal capacityName As String, ByVal withDucted As Boolean, ByVal withPmvKit As Boolean) As String
            ' These writes change the single shared condition. Frequency, customer and model type
            ' set in the constructor stay in place, and each call overwrites the values from the
            ' previous lookup. The capacity name is used both as the combination and as the model
            ' name.
            Me._condition.SpecificationType = specificationName
            Me._condition.Combination = capacityName
            Me._condition.ModelName = capacityName
            Me._condition.WithDucted = withDucted
            Me._condition.WithPmvKit = withPmvKit
            Dim spec As String = Me._catalogManager.GetSpecification(Me._condition)
            ' A null or empty catalog result becomes "-", which callers test for.
            If Not String.IsNullOrEmpty(spec) Then
                Return Me.ReplaceDecimalPoint(spec)
            Else
                Return "-"
            End If
        End Function

    End Class

End Namespace
