' Checks whether indoor units may be added to a DxIF/RA outdoor unit and reports the reason when
' they may not. DxIFRAConnectingRule.Result joins the units being added with those already
' connected, then runs a capacity-boundary check followed by a same-capacity check. Each check
' takes its limit for the unit type from AllowableManager and passes when the manager has no limit
' for that type. A failure carries a DxIFRAConnectingInformation with the error kind and, for
' boundary errors, the boundary value. That type has value equality, so results can be compared.
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Namespace Connects.Rules.DxIF
    ''' <summary>
    ''' DxIF/RA配管時、室内機を追加していいかを表す情報
    ''' </summary>
    Public Class DxIFRAConnectingInformation
        Implements IEquatable(Of DxIFRAConnectingInformation)

        Private _ErrorType As DxIFRAConnectingError
        Private _MainPower As Double

        ''' <summary>
        ''' Used for errors that carry no boundary, so MainPower is 0.
        ''' </summary>
        Public Sub New(errorType As DxIFRAConnectingError)
            Me.New(errorType, 0R)
        End Sub

        Public Sub New(errorType As DxIFRAConnectingError, mainPower As Double)
            _ErrorType = errorType
            _MainPower = mainPower
        End Sub

        ''' <summary>
        ''' 接続不可の理由種別を返す
        ''' </summary>
        Public ReadOnly Property ErrorType As DxIFRAConnectingError
            Get
                Return _ErrorType
            End Get
        End Property

        ''' <summary>
        ''' エラーの場合、境界値をしめす
        ''' </summary>
        Public ReadOnly Property MainPower As Double
            Get
                Return _MainPower
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("ErrorType:{0} MainPower:{1}", ErrorType, MainPower)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            ' The runtime types must match exactly, so an instance of a derived type never equals
            ' a base instance.
            If Not obj.GetType().Equals(Me.GetType()) Then Return False
            Return Me.Equals(DirectCast(obj, DxIFRAConnectingInformation))
        End Function

        Public Overloads Function Equals(other As DxIFRAConnectingInformation) As Boolean Implements IEquatable(Of DxIFRAConnectingInformation).Equals
            If other Is Nothing Then Return False
            Return Me.ErrorType.Equals(other.ErrorType) AndAlso
                    Me.MainPower.Equals(other.MainPower)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Hashes the same two fields that Equals compares, so equal instances give equal hash
            ' codes.
            Return 31 Xor Me.ErrorType.GetHashCode() Xor
                            Me.MainPower.GetHashCode()
        End Function

    End Class

    ''' <summary>
    ''' Holds the settings and equipment data needed to build the outdoor and indoor detail objects
    ''' that each check examines.
    ''' </summary>
    Public Class DxIFRAConnectingRule

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        Public Function Result(outdoorSetting As Midarel.Entity.OutdoorSetting, addingIndoors As IEnumerable(Of Midarel.Entity.IndoorSetting)) As Result(Of Unit, DxIFRAConnectingInformation)
            Dim outdoor = New OutdoorDetails(outdoorSetting, _settings, _equipment)
            ' The checks judge the combined set. An addition can therefore fail because of units
            ' that are already connected.
            Dim connectingIndoors = addingIndoors.Select(Function(indoor) New IndoorDetails(indoor, _settings, _equipment)).
                                                Concat(outdoor.ConnectedIndoorDetails).ToArray()
            ' The same-capacity check runs only when the boundary check passes, so a boundary
            ' error hides a same-capacity error.
            Return BoundaryResult(outdoorSetting, connectingIndoors) _
                            .AndThen(Function() OnlySameCapacityResult(outdoorSetting, connectingIndoors))
        End Function

        ''' <summary>
        ''' 一対多の機種が全くの別メーカーであった場合でもDxIF100形の容量を越える場合に登録するのを禁止する
        ''' </summary>
        ''' <param name="outdoorSetting"></param>
        ''' <param name="connectingIndoors"></param>
        ''' <returns></returns>
        Private Function BoundaryResult(outdoorSetting As Midarel.Entity.OutdoorSetting, connectingIndoors As IEnumerable(Of IndoorDetails)) As Result(Of Unit, DxIFRAConnectingInformation)
            Dim outdoor = New OutdoorDetails(outdoorSetting, _settings, _equipment)
            Dim rule As New AllowableManager()

            ' The mixed-standard test runs before the mixed-DxIF test, so when both hold, the
            ' standard error is reported. Example with boundary 10: a FreePlan unit of 12 plus a
            ' non-FreePlan unit of 5 gives the mixed-standard error. FreePlan units of 12 and 5
            ' give only the mixed-DxIF error.
            Return rule.GetBoundaryCapacityDxIFRAConnectWithOther(outdoorSetting.UnitType) _
                       .Match(Function(boundary) If(ExceedingCapacityMixedStandard(connectingIndoors, boundary), CreateExceedingCapacityMixedStandardError(boundary), If(ExceedingCapacityMixedDxIF(connectingIndoors, boundary), CreateExceedingCapacityMixedDxIFError(boundary), Pass())),
                               AddressOf Pass)
        End Function

        ''' <summary>
        ''' 一対多の機種が全く同じ容量ではないと接続できない容量範囲であった場合、容量の異なる機種を登録禁止にする
        ''' </summary>
        ''' <param name="outdoorSetting"></param>
        ''' <param name="connectingIndoors"></param>
        ''' <returns></returns>
        Private Function OnlySameCapacityResult(outdoorSetting As Midarel.Entity.OutdoorSetting, connectingIndoors As IEnumerable(Of IndoorDetails)) As Result(Of Unit, DxIFRAConnectingInformation)
            Dim outdoor = New OutdoorDetails(outdoorSetting, _settings, _equipment)
            Dim rule As New AllowableManager()

            ' Fails with OnlySameCapacity, which has no boundary value, when the set is non-empty
            ' and InvalidateAllSameCapacity holds.
            Return rule.GetOnlySameDxIFRACapacityRange(outdoorSetting.UnitType) _
                       .Match(Function(range) If(connectingIndoors.Any(Function(d) InvalidateAllSameCapacity(connectingIndoors, range)), CreateOnlySameCapacityError(), Pass()),
                               AddressOf Pass)
        End Function

        ''' <summary>
        ''' 規格室内機を含む混在しすぎる（開放型DxIF100形以上の接続）場合にtrue
        ''' </summary>
        Private Function ExceedingCapacityMixedStandard(connectedIndoors As IEnumerable(Of IndoorDetails), boundary As Double) As Boolean
            ' True only when the set mixes FreePlan and non-FreePlan units and at least one unit
            ' of either kind is strictly above the boundary. A unit exactly at the boundary does
            ' not count.
            Return connectedIndoors.Any(Function(indoor) indoor.ModelType <> ModelTypes.FreePlan) And
                    connectedIndoors.Any(Function(indoor) indoor.ModelType = ModelTypes.FreePlan) AndAlso
                    connectedIndoors.Any(Function(indoor) indoor.MainPower > boundary)
        End Function

        ''' <summary>
        ''' 開放型DxIF室内機を含む混在しすぎる（開放型DxIF100形以上の接続）場合にtrue
        ''' </summary>
        Private Function ExceedingCapacityMixedDxIF(connectedIndoors As IEnumerable(Of IndoorDetails), boundary As Double) As Boolean

            ' Splits the units by whether MainPower exceeds the boundary. The result is true only
            ' when both groups are non-empty, whatever the model types.
            Dim separateWithDxIF = Enumerable.ToList(connectedIndoors).Partition(Function(indoor) indoor.MainPower > boundary)
            Return separateWithDxIF.Item1.Any AndAlso separateWithDxIF.Item2.Any

        End Function

        ''' <summary>
        ''' Compares FreePlan units only. Returns true when some FreePlan unit's power lies within
        ''' the range and another FreePlan unit has a different power. Example: powers 5 and 8, with
        ''' 5 in the range, give true. Two units of 5 give false. Non-FreePlan units never affect
        ''' the result.
        ''' </summary>
        Private Function InvalidateAllSameCapacity(connectingIndoors As IEnumerable(Of IndoorDetails), capacityRange As Range) As Boolean
            Dim freePlanIndoor = connectingIndoors.Where(Function(indoor) indoor.ModelType = ModelTypes.FreePlan).ToArray()
            Return freePlanIndoor.Where(Function(indoor) capacityRange.Within(indoor.MainPower)) _
                    .Any(Function(x) freePlanIndoor.Any(Function(y) Not x.MainPower = y.MainPower))
        End Function

        Private Function CreateExceedingCapacityMixedStandardError(boundary As Double) As Result(Of Unit, DxIFRAConnectingInformation)

            Return NewFail(Of Unit, DxIFRAConnectingInformation)(New DxIFRAConnectingInformation(DxIFRAConnectingError.ExceedingCapacityMixedStandard, boundary))
        End Function

        Private Function CreateExceedingCapacityMixedDxIFError(boundary As Double) As Result(Of Unit, DxIFRAConnectingInformation)

            Return NewFail(Of Unit, DxIFRAConnectingInformation)(New DxIFRAConnectingInformation(DxIFRAConnectingError.ExceedingCapacityMixedDxIF, boundary))
        End Function

        Private Function CreateOnlySameCapacityError() As Result(Of Unit, DxIFRAConnectingInformation)

            Return NewFail(Of Unit, DxIFRAConnectingInformation)(New DxIFRAConnectingInformation(DxIFRAConnectingError.OnlySameCapacity))
        End Function

    End Class
End Namespace
