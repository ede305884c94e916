Imports System.Text.RegularExpressions
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Manager
    ''' <summary>
    ''' ユニット種別ごとの配管径・許容値・選定表・冷媒量 (設定キー "Unit" の XML) を引きます。
    ''' Instance reads the file once; a manager built on a given collection serves the units
    ''' that OutdoorDetails and IndoorDetails are handed. Lookups take the first entry that
    ''' fits, in file order. A range whose bounds are both 0 and an empty or "*" name fit anything.
    ''' </summary>
    Public Class UnitManager

        ''' <summary>
        ''' The shared instance starts with no units. The file is loaded by GetUnitCollection on the
        ''' first lookup made through it, not when the instance is created.
        ''' </summary>
        Private Shared _instance As UnitManager
        Private _units As UnitCollection

        ''' <summary>
        ''' Leaves _units Nothing, so the first call to GetUnitCollection loads the table from the
        ''' "Unit" setting.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The given collection is used as it is, and the file is not read. If units is Nothing,
        ''' the file is loaded on the first lookup, as for the shared instance.
        ''' </summary>
        Public Sub New(ByVal units As UnitCollection)
            _units = units
        End Sub

        ''' <summary>
        ''' Each call returns the same object, so every caller of Instance shares one loaded table.
        ''' </summary>
        Public Shared Function Instance() As UnitManager
            If _instance Is Nothing Then
                _instance = New UnitManager()
            End If
            Return _instance
        End Function

        Public Function GetUnitCollection() As UnitCollection
            If _units Is Nothing Then
                ' Without the setting or the file the table is empty, and every lookup gives its
                ' "not set" value.
                Dim setting As String = AppUtils.GetAppSetting("Unit")
                If Not String.IsNullOrEmpty(setting) Then
                    ' The setting is combined with the application path. Path.Combine returns the
                    ' setting unchanged when it is already an absolute path. An exception from
                    ' Deserialize leaves _units Nothing, so the next lookup tries the load again.
                    _units = New XmlFileSerializer(Of UnitCollection)().Deserialize(System.IO.Path.Combine(AppUtils.GetAppPath(), setting))
                End If
                ' Once a collection, even an empty one, is stored here, the setting and the file
                ' are not read again by this manager.
                If _units Is Nothing Then _units = New UnitCollection()
            End If
            Return _units
        End Function

        Public Function GetUnitEntity(ByVal unitType As Integer) As UnitEntity
            ' Every lookup below starts here and takes a Nothing result to mean that the unit type
            ' is not in the table.
            Return Me.GetUnitCollection().GetEntity(unitType)
        End Function

        ''' <summary>機器情報に室外機の型式があるユニット種別</summary>
        Public Function GetUsableUnitCollection(ByVal equipment As Midarel.Entity.EquipmentEntity) As UnitEntity()
            ' Keeps the units in file order. A unit is usable only when the equipment returns an
            ' outdoor model for its No.
            Return Me.GetUnitCollection().Where(Function(unit) equipment.GetOutdoorModel(unit.No) IsNot Nothing).ToArray()
        End Function

        Public Function GetUsableUnitNames(ByVal equipment As Midarel.Entity.EquipmentEntity) As String
            ' Gives an empty string when no unit is usable, and "A, B" for two usable units named
            ' A and B.
            Return String.Join(", ", Me.GetUsableUnitCollection(equipment).Select(Function(unit) unit.Name))
        End Function

#Region " 許容値 "
        ''' <summary>条件に合う許容値。なければ -1。</summary>
        Public Function GetAllowable(ByVal unitType As Integer, ByVal cond As AllowableCondition) As Double
            ' An unknown unit type also gives -1, because GetAllowableRaw returns Nothing for it.
            Dim entity As AllowableEntity = Me.GetAllowableRaw(unitType, cond)
            Return If(entity Is Nothing, -1.0, entity.Value)
        End Function

        Public Function GetAllowable(ByVal unitType As Integer, ByVal no As Integer, ByVal pmv As Boolean, ByVal phaseSystem As PhaseSystem) As Double
            ' Passes a horsepower of 0.0. Whether that fits an entry is decided by
            ' AllowableCondition.IsMatch.
            Return Me.GetAllowable(unitType, no, pmv, phaseSystem, 0.0)
        End Function

        Public Function GetAllowable(ByVal unitType As Integer, ByVal no As Integer, ByVal pmv As Boolean, ByVal phaseSystem As PhaseSystem, ByVal horsePower As Double) As Double
            Return Me.GetAllowable(unitType, New AllowableCondition With {.No = no, .Pmv = pmv, .PhaseSystem = phaseSystem, .Horsepower = horsePower})
        End Function

        Public Function GetAllowableRaw(ByVal unitType As Integer, ByVal cond As AllowableCondition) As AllowableEntity
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            If unit Is Nothing Then Return Nothing
            ' When entries overlap, the first one in the file for which cond.IsMatch is true wins.
            Return unit.Allowable.FirstOrDefault(Function(entity) cond.IsMatch(entity))
        End Function
#End Region

#Region " 配管径 "
        Public Function GetMainGasPipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            ' The main pipe is chosen by the horsepower range of each MainPipe entry. With bounds
            ' 10 and 16, a horsepower of 10 fits and 16 does not. When no entry fits, the size
            ' comes from a new PipeEntity.
            Return Me.FindPipe(unitType, Function(u) u.MainPipe, horsePower).Gas
        End Function

        Public Function GetMainLiquidPipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            Return Me.FindPipe(unitType, Function(u) u.MainPipe, horsePower).Liquid
        End Function

        Public Function GetMainDischargePipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            Return Me.FindPipe(unitType, Function(u) u.MainPipe, horsePower).DisCharge
        End Function

        ''' <summary>均油管径 (室外機配管のうち均油管を持つ最初のもの)</summary>
        Public Function GetBalancePipe(ByVal unitType As Integer) As Double
            ' Takes the first outdoor pipe whose Balance is not 0. It does not depend on the model
            ' name, so every model of the unit type gets the same size.
            Return Me.FindPipe(unitType, Function(u) u.OutdoorPipe, Function(pipe) pipe.Balance <> 0).Balance
        End Function

        Public Function GetConnectGasPipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            Return Me.FindPipe(unitType, Function(u) u.ConnectPipe, horsePower).Gas
        End Function

        Public Function GetConnectLiquidPipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            Return Me.FindPipe(unitType, Function(u) u.ConnectPipe, horsePower).Liquid
        End Function

        Public Function GetConnectDischargePipe(ByVal unitType As Integer, ByVal horsePower As Double) As Double
            Return Me.FindPipe(unitType, Function(u) u.ConnectPipe, horsePower).DisCharge
        End Function

        ''' <summary>室外機 (組合せの各台) の配管。modelName は組合せの型式名です。</summary>
        Public Function GetOutdoorGasPipe(ByVal unitType As Integer, ByVal modelName As String) As Double
            ' The model name fits when it equals the entry's Name, or when it matches the Name
            ' read as a whole-string regular expression. An empty or "*" Name fits every model.
            Return Me.FindPipe(unitType, Function(u) u.OutdoorPipe, Function(pipe) IsMatchText(pipe.Name, modelName)).Gas
        End Function

        Public Function GetOutdoorLiquidPipe(ByVal unitType As Integer, ByVal modelName As String) As Double
            Return Me.FindPipe(unitType, Function(u) u.OutdoorPipe, Function(pipe) IsMatchText(pipe.Name, modelName)).Liquid
        End Function

        Public Function GetOutdoorDischargePipe(ByVal unitType As Integer, ByVal modelName As String) As Double
            Return Me.FindPipe(unitType, Function(u) u.OutdoorPipe, Function(pipe) IsMatchText(pipe.Name, modelName)).DisCharge
        End Function

        ''' <summary>分岐管の下流側配管。下流の主動力合計、相、室外機の主動力で選びます。</summary>
        Public Function GetBranchingGasPipe(ByVal unitType As Integer, ByVal totalMainPower As Double, ByVal phaseSystem As PhaseSystem, ByVal outdoorMainPower As Double) As Double
            ' The three sizes come from the same FindBranchingPipe search, so they always come
            ' from one row.
            Return Me.FindBranchingPipe(unitType, totalMainPower, phaseSystem, outdoorMainPower).Gas
        End Function

        Public Function GetBranchingLiquidPipe(ByVal unitType As Integer, ByVal totalMainPower As Double, ByVal phaseSystem As PhaseSystem, ByVal outdoorMainPower As Double) As Double
            Return Me.FindBranchingPipe(unitType, totalMainPower, phaseSystem, outdoorMainPower).Liquid
        End Function

        Public Function GetBranchingDischargePipe(ByVal unitType As Integer, ByVal totalMainPower As Double, ByVal phaseSystem As PhaseSystem, ByVal outdoorMainPower As Double) As Double
            Return Me.FindBranchingPipe(unitType, totalMainPower, phaseSystem, outdoorMainPower).DisCharge
        End Function

        ''' <summary>
        ''' The capacity rank is matched with IsMatchText, as model names are for outdoor pipes.
        ''' </summary>
        Public Function GetFSUnitGasPipe(ByVal unitType As Integer, ByVal capacityRank As String) As Double
            Return Me.FindPipe(unitType, Function(u) u.FSUnitPipe, Function(pipe) IsMatchText(pipe.CapacityRank, capacityRank)).Gas
        End Function

        Public Function GetFSUnitLiquidPipe(ByVal unitType As Integer, ByVal capacityRank As String) As Double
            Return Me.FindPipe(unitType, Function(u) u.FSUnitPipe, Function(pipe) IsMatchText(pipe.CapacityRank, capacityRank)).Liquid
        End Function

        ''' <summary>室内機の接続配管。能力名、能力ランク、配管実長で選びます。</summary>
        Public Function GetIndoorGasPipe(ByVal unitType As Integer, ByVal capacityName As String, ByVal capacityRank As String, ByVal length As Double) As Double
            ' An entry fits only when the name, the rank and the length all fit. A length range of
            ' 0 and 0 fits any length.
            Return Me.FindIndoorPipe(unitType, capacityName, capacityRank, length).Gas
        End Function

        Public Function GetIndoorLiquidPipe(ByVal unitType As Integer, ByVal capacityName As String, ByVal capacityRank As String, ByVal length As Double) As Double
            Return Me.FindIndoorPipe(unitType, capacityName, capacityRank, length).Liquid
        End Function

        Private Function FindBranchingPipe(ByVal unitType As Integer, ByVal totalMainPower As Double, ByVal phaseSystem As PhaseSystem, ByVal outdoorMainPower As Double) As PipeEntity
            ' A row fits when the total main power and the outdoor main power are both in range.
            ' Its PhaseSystem must also be None or equal to the given phase, and None in a row
            ' fits every phase.
            Return Me.FindPipe(unitType, Function(u) u.BranchingPipe,
                               Function(pipe) IsInRange(pipe.MinHorsePower, pipe.MaxHorsePower, totalMainPower) AndAlso
                                              (pipe.PhaseSystem = PhaseSystem.None OrElse pipe.PhaseSystem = phaseSystem) AndAlso
                                              IsInRange(pipe.MinOutdoorPower, pipe.MaxOutdoorPower, outdoorMainPower))
        End Function

        Private Function FindIndoorPipe(ByVal unitType As Integer, ByVal capacityName As String, ByVal capacityRank As String, ByVal length As Double) As PipeEntity
            ' Each text condition accepts an empty or "*" entry, so a row can fix only the name,
            ' only the rank, or both.
            Return Me.FindPipe(unitType, Function(u) u.IndoorPipe,
                               Function(pipe) IsMatchText(pipe.Name, capacityName) AndAlso IsMatchText(pipe.CapacityRank, capacityRank) AndAlso
                                              IsInRange(pipe.MinLength, pipe.MaxLength, length))
        End Function

        Private Function FindPipe(ByVal unitType As Integer, ByVal pipes As Func(Of UnitEntity, PipeCollection), ByVal horsePower As Double) As PipeEntity
            ' The range is half-open. With MinHorsePower 10 and MaxHorsePower 16, a horsepower of
            ' 15.9 fits and 16 goes on to the next row.
            Return Me.FindPipe(unitType, pipes, Function(pipe) IsInRange(pipe.MinHorsePower, pipe.MaxHorsePower, horsePower))
        End Function

        ''' <summary>合う配管がなければ径 0 の配管を返します。</summary>
        Private Function FindPipe(ByVal unitType As Integer, ByVal pipes As Func(Of UnitEntity, PipeCollection), ByVal match As Func(Of PipeEntity, Boolean)) As PipeEntity
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            ' An unknown unit type skips the search, and the pipes selector is not called.
            Dim pipe As PipeEntity = If(unit Is Nothing, Nothing, pipes(unit).FirstOrDefault(match))
            ' If returns the found entry, or else a new PipeEntity. Callers read a size from this
            ' result without checking it for Nothing.
            Return If(pipe, New PipeEntity())
        End Function
#End Region

#Region " 冷媒量 "
        ''' <summary>液管径ごとの追加冷媒量 [kg/m]。なければ 0。</summary>
        Public Function GetRefrigerant(ByVal unitType As Integer, ByVal pipeSize As Double) As Double
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            If unit Is Nothing Then Return 0
            ' Sizes are compared within 0.001 instead of with =, so 9.52 stored in the file still
            ' matches a computed 9.5200001. A size of 9.53 does not match 9.52.
            Dim entity As RefrigerantEntity = unit.Refrigerant.FirstOrDefault(Function(r) Math.Abs(r.PipeSize - pipeSize) < 0.001)
            Return If(entity Is Nothing, 0, entity.Quantity)
        End Function

        Public Function GetIndoorRefrigerant(ByVal unitType As Integer, ByVal modelType As ModelTypes, ByVal capacityName As String, ByVal mainPower As Double) As Double?
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            If unit Is Nothing Then Return Nothing
            ' Returns Nothing here only for an unknown unit type. Otherwise the result comes from
            ' GetAmount.
            Return unit.IndoorRefrigerant.GetAmount(modelType, capacityName, mainPower)
        End Function
#End Region

#Region " 選定 "
        Public Function GetIndoorSelectionHorsepower(ByVal unitType As Integer, ByVal capacityName As String) As Double?
            Dim appendix As IndoorAppendix = Me.FindIndoorAppendix(unitType, capacityName)
            ' The cast to Double? keeps the not-found result Nothing. Without it, Nothing would
            ' become 0 if SelectionHorsepower were a plain Double.
            Return If(appendix Is Nothing, CType(Nothing, Double?), appendix.SelectionHorsepower)
        End Function

        Public Function GetIndoorSelectionCoolingCapacity(ByVal unitType As Integer, ByVal capacityName As String) As Double?
            Dim appendix As IndoorAppendix = Me.FindIndoorAppendix(unitType, capacityName)
            Return If(appendix Is Nothing, CType(Nothing, Double?), appendix.SelectionCoolingCapacity)
        End Function

        Public Function GetIndoorSelectionHeatingCapacity(ByVal unitType As Integer, ByVal capacityName As String) As Double?
            Dim appendix As IndoorAppendix = Me.FindIndoorAppendix(unitType, capacityName)
            Return If(appendix Is Nothing, CType(Nothing, Double?), appendix.SelectionHeatingCapacity)
        End Function

        Private Function FindIndoorAppendix(ByVal unitType As Integer, ByVal capacityName As String) As IndoorAppendix
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            If unit Is Nothing Then Return Nothing
            ' Names are compared exactly and case-sensitively, with no "*" or regular-expression
            ' matching, unlike IsMatchText.
            Return unit.IndoorAppendixes.FirstOrDefault(Function(appendix) String.Equals(appendix.Name, capacityName))
        End Function

        ''' <summary>能力表名と接続条件に合う台数制御表の接続台数。なければ Nothing。</summary>
        Public Function GetConnectableCount(ByVal unitType As Integer, ByVal capacityName As String, ByVal heightDiff As Double,
                                            ByVal connectedFreshAir As Boolean, ByVal connectedDuctType As Boolean,
                                            ByVal connectedHotWater As Boolean, ByVal connectedRate As Integer) As Integer?
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            If unit Is Nothing Then Return Nothing
            ' The Selection list holds both kinds of row. Only rows that have a ConnectableCount
            ' are considered here, and FindSelection takes only the rows without one.
            Dim selection As SelectionEntity = unit.Selection.FirstOrDefault(
                Function(s) s.ConnectableCount.HasValue AndAlso
                            s.IsMatch(capacityName, connectedFreshAir, connectedDuctType, connectedHotWater, connectedRate, heightDiff))
            Return If(selection Is Nothing, Nothing, selection.ConnectableCount)
        End Function

        ''' <summary>選定可能な接続容量比の下限 [%]</summary>
        Public Function GetMinSelection(ByVal unitType As Integer, ByVal capacityName As String, ByVal heightDiff As Double,
                                        ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal isProfessional As Boolean) As Integer
            ' A missing selection row throws SettingNotFoundException from FindSelection. It does
            ' not give a default value as the other lookups do.
            Return Me.FindSelection(unitType, capacityName, heightDiff).GetMinimumRateOrDefault(connectedCapacities, isProfessional)
        End Function

        ''' <summary>選定可能な接続容量比の上限 [%]</summary>
        Public Function GetMaxSelection(ByVal unitType As Integer, ByVal capacityName As String, ByVal heightDiff As Double,
                                        ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal isProfessional As Boolean) As Integer
            Return Me.FindSelection(unitType, capacityName, heightDiff).GetMaximumRateOrDefault(connectedCapacities, isProfessional)
        End Function

        ''' <summary>選定表の行 (台数制御表の行は除きます)。なければ SettingNotFoundException。</summary>
        Private Function FindSelection(ByVal unitType As Integer, ByVal capacityName As String, ByVal heightDiff As Double) As SelectionEntity
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            Dim selection As SelectionEntity = Nothing
            If unit IsNot Nothing Then
                ' No connection conditions are passed: all three flags are False and the rate is
                ' 0. Only the capacity name and the height difference decide which row is taken.
                selection = unit.Selection.FirstOrDefault(
                    Function(s) Not s.ConnectableCount.HasValue AndAlso s.IsMatch(capacityName, False, False, False, 0, heightDiff))
            End If
            If selection Is Nothing Then
                ' The message carries the unit type and the capacity name. An unknown unit type
                ' also ends here.
                Throw New SettingNotFoundException(String.Format("Setting could not be found. UnitType:{0} CapacityName:{1}", unitType, capacityName))
            End If
            Return selection
        End Function

        Public Function GetConditionalCoolingCapacity(ByVal unitType As Integer, ByVal capacityName As String, ByVal connectedDuctType As Boolean) As Double?
            Dim value As ConditionalValueEntity = Me.FindConditionalValue(unitType, capacityName, connectedDuctType)
            Return If(value Is Nothing, Nothing, value.CoolingCapacity)
        End Function

        Public Function GetConditionalHeatingCapacity(ByVal unitType As Integer, ByVal capacityName As String, ByVal connectedDuctType As Boolean) As Double?
            Dim value As ConditionalValueEntity = Me.FindConditionalValue(unitType, capacityName, connectedDuctType)
            Return If(value Is Nothing, Nothing, value.HeatingCapacity)
        End Function

        Public Function GetNominalCoolingCapacity(ByVal unitType As Integer, ByVal capacityName As String, ByVal connectedDuctType As Boolean) As Double?
            Dim value As ConditionalValueEntity = Me.FindConditionalValue(unitType, capacityName, connectedDuctType)
            Return If(value Is Nothing, Nothing, value.NominalCoolingCapacity)
        End Function

        Public Function GetNominalHeatingCapacity(ByVal unitType As Integer, ByVal capacityName As String, ByVal connectedDuctType As Boolean) As Double?
            Dim value As ConditionalValueEntity = Me.FindConditionalValue(unitType, capacityName, connectedDuctType)
            Return If(value Is Nothing, Nothing, value.NominalHeatingCapacity)
        End Function

        Private Function FindConditionalValue(ByVal unitType As Integer, ByVal capacityName As String, ByVal connectedDuctType As Boolean) As ConditionalValueEntity
            Dim unit As UnitEntity = Me.GetUnitEntity(unitType)
            ' Choosing among the conditional values is left entirely to GetMatchValue. An unknown
            ' unit type gives Nothing.
            Return If(unit Is Nothing, Nothing, unit.ConditionalValues.GetMatchValue(capacityName, connectedDuctType))
        End Function
#End Region

        Private Shared Function IsInRange(ByVal minimum As Double, ByVal maximum As Double, ByVal value As Double) As Boolean
            ' A row with both bounds 0 fits any value. Otherwise the lower bound is inclusive and
            ' the upper bound exclusive: with 0 and 16, 0 fits and 16 does not.
            Return (minimum = 0 AndAlso maximum = 0) OrElse (minimum <= value AndAlso value < maximum)
        End Function

        Private Shared Function IsMatchText(ByVal pattern As String, ByVal value As String) As Boolean
            If String.IsNullOrEmpty(pattern) OrElse pattern = "*" Then Return True
            ' Equality is checked first, so a name such as "A+B" matches itself even though it
            ' means something else as a pattern. The group and the anchors make "P56|P63" match
            ' all of "P63" but not "P630". A Nothing value never fits a real pattern.
            Return value IsNot Nothing AndAlso (pattern = value OrElse Regex.IsMatch(value, "^(?:" & pattern & ")$"))
        End Function
    End Class
End Namespace
