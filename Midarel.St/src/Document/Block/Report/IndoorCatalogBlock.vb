' Fills catalog report cells for a group of indoor units that must all share one model type. The
' base CatalogBlock calls the overridden image, model-name and specification hooks. Specification
' cells whose ID ends in "Header" get a label suffix, and every other specification cell expands
' into one cell per distinct capacity name, each shifted one step further. Values come from the
' unit details, from UnitManager for pipe sizes, or from the catalog data manager through one
' reused query object, with "-" standing for a missing catalog entry. Ceiling-panel text is
' rebuilt from optional accessories each time it is needed.
Namespace Document.Block.Report

    Public Class IndoorCatalogBlock
        Inherits CatalogBlock
        Private _catalogManager As New Manager.CatalogDataManager(CatalogType.Indoor)
        Private _optionalAccessoryManager As New Manager.OptionalAccessoryManager
        Private _indoors As IEnumerable(Of Midarel.Entity.IndoorSetting)
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _modelType As ModelTypes
        ''' <summary>
        ''' Shared query object: frequency and model type are fixed in the constructor, while
        ''' specification type and model name are overwritten on every lookup, so lookups must run
        ''' one at a time.
        ''' </summary>
        Private _condition As Entity.IndoorCatalogCondition
        Public Overrides ReadOnly Property BlockName As String
            Get
                Return "IndoorCatalog"
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, _
                       ByVal layouts As Entity.SheetLayoutCollection, _
                       ByVal offsetDirectory As OffsetDictionary, _
                       ByVal modelType As ModelTypes, _
                       ByVal indoors As IEnumerable(Of Midarel.Entity.IndoorSetting), _
                       ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory, settings)
            ' Any unit whose model type differs from the block's model type is rejected here. The
            ' same sequence is enumerated again in CreateIndoorCellItem and GetPanelInformation.
            For Each indoor As Midarel.Entity.IndoorSetting In indoors
                If indoor.ModelType <> modelType Then
                    Throw New ArgumentException("モデル種別の異なる室内機が含まれています。", "indoor")
                End If
            Next
            _modelType = modelType
            _indoors = indoors
            _settings = settings
            _equipment = equipment
            ' Built after the fields are assigned because it reads _equipment and _modelType; a
            ' null equipment fails here.
            _condition = New Entity.IndoorCatalogCondition With {.Frequency = _equipment.Frequency, _
                                                                 .ModelType = _modelType.ToString}
        End Sub

        Protected Overrides Function CreateImageCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            ' Working on a clone leaves the layout's template cell untouched for later calls.
            Dim cell As Entity.CellFormatEntity = source.Clone
            cell.Image.FilePath = GetModelImageFilePath()
            Return {cell}
        End Function

        Protected Overrides Function CreateModelNameCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            Dim cell As Entity.CellFormatEntity = source.Clone
            ' The model name comes from the equipment's model for this type, not from any single
            ' unit setting.
            Dim indoor As Midarel.Entity.IndoorModel = _equipment.GetIndoorModel(Me._modelType)
            cell.Text.Value = indoor.Name
            Return {cell}
        End Function

        Protected Overrides Function CreateSpecicationCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            If IsHeaderCell(source) Then
                Return CreateHeaderCellItem(source)
            Else
                Return CreateIndoorCellItem(source)
            End If
        End Function

        Private Function IsHeaderCell(ByVal source As Entity.CellFormatEntity) As Boolean
            Return source.ID.EndsWith("Header")
        End Function

        Private Function CreateHeaderCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            Select Case source.ID
                Case "DimensionHeader", "TotalWeightHeader", "AppearanceHeader"
                    Dim cell As Entity.CellFormatEntity = source.Clone
                    ' GetPanelInformation is recomputed on each call; the suffix appears only when
                    ' at least one ceiling panel name is found.
                    cell.Text.Value &= If(String.IsNullOrEmpty(GetPanelInformation), String.Empty, vbCrLf & "(Ceiling Panel)")
                    Return {cell}
                Case "PowerConsumptionHeader"
                    Dim cell As Entity.CellFormatEntity = source.Clone
                    ' Only ART_TAC7 gets a speed suffix on this header; every other model keeps
                    ' the template text.
                    cell.Text.Value &= If(Me._modelType <> ModelTypes.ART_TAC7, String.Empty, vbCrLf & "(Extra High/High/Low)")
                    Return {cell}
                Case "StandardAirFlowHeader", "SoundPressureLevelHeader"
                    Dim cell As Entity.CellFormatEntity = source.Clone
                    ' Both branches append a suffix: ART_TAC7 gets the Extra High/High/Low label
                    ' and all other models get High/Mid/Low.
                    cell.Text.Value &= If(Me._modelType <> ModelTypes.ART_TAC7, vbCrLf & "(High/Mid/Low)", vbCrLf & "(Extra High/High/Low)")
                    Return {cell}
                ' A header ID without a case here throws, so a new header cell in the layout needs
                ' its own case.
                Case Else
                    '対応するIDのヘッダーがない
                    Throw New ArgumentException("未定義のヘッダーです。")
            End Select
        End Function

        Protected Function CreateIndoorCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            Dim results As New Entity.CellFormatCollection
            Dim capacities As New List(Of String)
            ' The offset counts emitted cells, not units: units with capacity names A, A, B give
            ' two cells, at offsets 0 and 1.
            Dim offset As Integer = 0
            For Each indoor As Midarel.Entity.IndoorSetting In _indoors
                Dim detail = New Entity.IndoorDetails(indoor, _settings, _equipment)
                ' A repeated capacity name is skipped, so only the first unit with that name
                ' supplies the values.
                If capacities.Contains(detail.CapacityName) Then
                    Continue For
                End If
                capacities.Add(detail.CapacityName)
                Dim cell As Entity.CellFormatEntity = source.Clone
                ' Hidden rows are still offset and added, which keeps the following cells on the
                ' same positions as in other rows.
                If source.ID.StartsWith("CeilingPanel") AndAlso String.IsNullOrEmpty(GetPanelInformation) Then
                    cell.RowVisible = False
                ElseIf source.ID.StartsWith("HWM") AndAlso _modelType <> ModelTypes.TAC7_HW Then
                    cell.RowVisible = False
                Else
                    ' The cell's ID selects which value GetCellText produces; the template text is
                    ' passed along for the "Const" case.
                    cell.Text.Value = GetCellText(source.ID, source.Text.Value, detail)
                End If
                cell.Offset(offset, 0)
                results.Add(cell)
                offset += 1
            Next
            Return results
        End Function

        Private Function GetModelImageFilePath() As String
            ' The path joins the application path, the ImagePath app setting, and Catalog_
            ' followed by the model type name and .png.
            Return IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath, _
                                   VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ImagePath"), _
                                   String.Format("Catalog_{0}.png", _modelType.ToString()))
        End Function

        Private Function GetCellText(ByVal identifier As String, _
                                     ByVal baseText As String, _
                                     ByVal detail As Entity.IndoorDetails) As String
            Select Case identifier
                Case "Const"
                    Return baseText
                Case "CoolingCapacity"
                    Return detail.CoolingCapacity.ToString("f1")
                Case "HeatingCapacity"
                    Return detail.HeatingCapacity.ToString("f1")
                Case "Capacity"
                    ' The catalog entry is preferred; on "-" the value is built from the details,
                    ' so cooling 2.8 and heating 3.2 give "2.8/3.2".
                    Dim value As String = GetCatalogSpecification(identifier, detail.CapacityName)
                    Return If(value.Equals("-"), String.Format("{0:f1}/{1:f1}", detail.CoolingCapacity, detail.HeatingCapacity), value)
                Case "CapacityName"
                    Return detail.CapacityName
                Case "PowerConsumption"
                    Dim value As String = GetCatalogSpecification(identifier, detail.CapacityName)
                    ' The catalog entry is used unless it is "-", in which case the capacity's own
                    ' power consumption is shown.
                    Return If(Not value.Equals("-"), value, detail.Capacity.PowerConsumption.ToString)
                Case "CeilingPanel"
                    Return GetPanelInformation()
                Case "GasSize"
                    Dim unit As Manager.UnitManager = Manager.UnitManager.Instance
                    ' The pipe size is looked up from the connected unit type, capacity name and
                    ' rank, then shown with a φ prefix.
                    Return "φ" & GetPipeDisplayString(unit.GetIndoorGasPipe(detail.ConnectedUnitType, detail.CapacityName, detail.CapacityRank, 0))
                Case "LiquidSize"
                    Dim unit As Manager.UnitManager = Manager.UnitManager.Instance
                    Return "φ" & GetPipeDisplayString(unit.GetIndoorLiquidPipe(detail.ConnectedUnitType, detail.CapacityName, detail.CapacityRank, 0))
                Case Else
                    ' Any other ID is treated as a specification name and looked up in the catalog
                    ' for this capacity.
                    Return GetCatalogSpecification(identifier, detail.CapacityName)
            End Select
        End Function

        Private Function GetCatalogSpecification(ByVal specificationName As String, _
                                                 ByVal capacityName As String) As String
            ' Overwrites the shared condition, so the previous lookup's specification and model
            ' name are lost.
            _condition.SpecificationType = specificationName
            _condition.ModelName = capacityName
            Dim specification As String = _catalogManager.GetSpecification(_condition)
            ' A null or empty result becomes "-", the marker that the Capacity and
            ' PowerConsumption cases test to choose their fallback.
            If Not String.IsNullOrEmpty(specification) Then
                Return ReplaceDecimalPoint(specification)
            Else
                Return "-"
            End If
        End Function

        Private Function GetPanelInformation() As String
            '室内機のキャパシティランク内番
            Dim developmentTypes = From detail In _indoors.Select(Function(indoor) New Entity.IndoorDetails(indoor, _settings, _equipment))
                                   Select detail.Capacity.DevelopmentNo Distinct
            ' Only capacities of this model whose development number appears among the units are
            ' kept, each paired with the accessories listed for that capacity name.
            Dim accessories = From capacity In _equipment.GetIndoorModel(_modelType).Capacity.Where(Function(capacity) developmentTypes.Contains(capacity.DevelopmentNo))
                              From accessory In _optionalAccessoryManager.GetAccessories(_modelType, capacity.Name)
                              Select capacity, accessory
            ' Keeps ceiling-panel accessories that list the paired capacity name, and removes
            ' duplicate accessory names.
            Dim results = From result In accessories.Where(Function(a) a.accessory.ContainsCapacityName(a.capacity.Name) AndAlso _
                                                                       a.accessory.AccessoryType = OptionalAccessory.CeilingPanel)
                          Select result.accessory.AccessoryName Distinct
            Dim capacities As New List(Of String)
            capacities.AddRange(results)
            ' Names are joined with "/", and no match yields an empty string, which the callers
            ' read as having no ceiling panel.
            Return String.Join("/", capacities.ToArray)
        End Function
    End Class
End Namespace
