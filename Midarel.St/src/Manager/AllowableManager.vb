' Wraps the unit manager's allowable-value lookups behind one method per pipe-length,
' height-difference, header and capacity limit. Each method puts its arguments into an
' AllowableCondition, or uses a positional GetAllowable overload, with a fixed No value. Some
' methods choose that value from position, hot-water state, model age or branch count. Several
' methods read a negative result as not set and return Maybe.None, while GetRecommendedRatio and
' GetMinimumStandardRatio throw on it instead. GetMinFurtherstLengthActual and GetMinMainLength
' fetch the raw entity so they can also return its HeatingWB. Apart from the UnitManager taken at
' construction the class holds no state, so its methods can be called in any order.
Imports Midarel.St.Entity
Imports Midarel.St.Manager.Interchanger
Imports Midarel.St.Util

Namespace Manager
    Public Class AllowableManager

        ''' <summary>
        ''' Every lookup in the class goes through this one manager, taken from UnitManager.Instance
        ''' when the object is built.
        ''' </summary>
        Private ReadOnly _unitManager As UnitManager

        Public Sub New()
            _unitManager = UnitManager.Instance()
        End Sub

        ''' <summary>
        ''' 許容管長(合計)を取得します
        ''' </summary>
        ''' <param name="unitType"></param>
        ''' <param name="capacityName"></param>
        ''' <param name="pmv"></param>
        ''' <param name="phaseSystem"></param>
        ''' <param name="horsePower"></param>
        ''' <param name="containsOverBoundaryDxIFRA">横軸が集合において使用容量が超過しているか</param>
        ''' <param name="indoorSelectionMode">室内機選択方法</param>
        Public Function GetMaxTotalLength( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal phaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode _
        ) As Double
            ' The fields set here make up the whole lookup key; any field not named in the
            ' initializer keeps the AllowableCondition default.
            Dim cond As New AllowableCondition With _
            { _
                .No = 1, _
                .CapacityName = capacityName, _
                .Pmv = pmv, _
                .PhaseSystem = phaseSystem, _
                .Horsepower = horsePower, _
                .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                .IndoorSelectionMode = indoorSelectionMode _
            }

            ' The value is returned unchanged, so unlike the Maybe-returning methods, a negative
            ' result reaches the caller as is.
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 最遠実長(相当)を取得する
        ''' </summary>
        Public Function GetFurthestLengthEquivalent( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal PhaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal isHighEfficiency As Boolean, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal coolingOnly As Boolean, _
            ByVal customer As String _
        ) As Double
            ' Same inputs as GetMaxFurtherstLengthActual below, with No 3 here and 2 there; that
            ' value alone separates the equivalent length from the actual one.
            Dim cond = New AllowableCondition With _
                { _
                    .No = 3, _
                    .CapacityName = capacityName, _
                    .Pmv = pmv, _
                    .PhaseSystem = PhaseSystem, _
                    .Horsepower = horsePower, _
                    .HighEffeciency = isHighEfficiency, _
                    .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                    .IndoorSelectionMode = indoorSelectionMode, _
                    .CoolingOnly = coolingOnly, _
                    .Customer = customer _
                }
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 最遠実長(実)を取得する
        ''' </summary>
        Public Function GetMaxFurtherstLengthActual( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal PhaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal isHighEfficiency As Boolean, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal coolingOnly As Boolean, _
            ByVal customer As String _
        ) As Double
            ' Shares every field with the equivalent-length lookup above except No.
            Dim cond = New AllowableCondition With _
                { _
                    .No = 2, _
                    .CapacityName = capacityName, _
                    .Pmv = pmv, _
                    .PhaseSystem = PhaseSystem, _
                    .Horsepower = horsePower, _
                    .HighEffeciency = isHighEfficiency, _
                    .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                    .IndoorSelectionMode = indoorSelectionMode, _
                    .CoolingOnly = coolingOnly, _
                    .Customer = customer _
                }
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 最遠実長(最低)を取得する
        ''' </summary>
        Public Function GetMinFurtherstLengthActual( _
            ByVal unitType As Integer, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal heatingWB As Double, _
            ByVal temperatureUnit As TemperatureUnits _
        ) As Maybe(Of Tuple(Of Double, Double))

            ' heatingWB goes into the condition, and the returned tuple carries the matched
            ' entity's own HeatingWB next to its Value.
            Dim cond As New AllowableCondition With _
                { _
                    .No = 64, _
                    .IndoorSelectionMode = indoorSelectionMode, _
                    .HeatingWB = heatingWB _
                }
            ' GetAllowableRaw yields the entity rather than a number, so a missing match is tested
            ' here as Nothing instead of by sign.
            Dim entity As AllowableEntity = _unitManager.GetAllowableRaw(unitType, cond)
            If entity IsNot Nothing Then
                ' A HeatingWB with no value on the entity becomes 0. For example, Value 5 with no
                ' HeatingWB gives Some((5, 0)).
                Return Maybe.Some(Tuple.Create(entity.Value, entity.HeatingWB.GetValueOrDefault(0R)))
            Else
                ' No matching entity gives None, so callers must test the Maybe before reading the
                ' tuple.
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 最遠第一分岐～室内機間許容管長さ(内外上下差1)を取得する
        ''' </summary>
        Public Function GetFurtherestFirstBranchLength( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal phaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal hightDiff As Double, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal coolingOnly As Boolean _
        ) As Double

            ' hightDiff is forwarded unchanged as HeightDiff, which adds the height difference to
            ' the key the total-length lookup uses, together with CoolingOnly.
            Dim cond As New AllowableCondition With _
            { _
                .No = 4, _
                .CapacityName = capacityName, _
                .Pmv = pmv, _
                .PhaseSystem = phaseSystem, _
                .Horsepower = horsePower, _
                .HeightDiff = hightDiff, _
                .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                .IndoorSelectionMode = indoorSelectionMode, _
                .CoolingOnly = coolingOnly _
            }
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 主管長を取得します
        ''' </summary>
        ''' <param name="unitType"></param>
        ''' <param name="capacityName"></param>
        ''' <param name="pmv"></param>
        ''' <param name="phaseSystem"></param>
        ''' <param name="horsePower"></param>
        ''' <param name="betweenIndoorHightDiff"></param>
        ''' <param name="indoorSelectionMode">室内機選択方法</param>
        Public Function GetMaxMainLength( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal phaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal betweenIndoorHightDiff As Double, _
            ByVal indoorSelectionMode As IndoorSelectionMode _
        ) As Double
            ' Same key as the total length plus HeightDiff from betweenIndoorHightDiff, but
            ' ContainsOverBoundaryDxIFRA is not set and keeps its default.
            Dim cond As New AllowableCondition With _
            { _
                .No = 6, _
                .CapacityName = capacityName, _
                .Pmv = pmv, _
                .PhaseSystem = phaseSystem, _
                .Horsepower = horsePower, _
                .HeightDiff = betweenIndoorHightDiff, _
                .IndoorSelectionMode = indoorSelectionMode _
            }

            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 主管長(最低)を取得する
        ''' </summary>
        Public Function GetMinMainLength( _
            ByVal unitType As Integer, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal heatingWB As Double, _
            ByVal temperatureUnit As TemperatureUnits _
        ) As Maybe(Of Tuple(Of Double, Double))

            ' Mirrors GetMinFurtherstLengthActual with No 63 instead of 64, returning the same
            ' (Value, HeatingWB) pair or None.
            Dim cond As New AllowableCondition With _
                { _
                    .No = 63, _
                    .IndoorSelectionMode = indoorSelectionMode, _
                    .HeatingWB = heatingWB _
                }
            Dim entity As AllowableEntity = _unitManager.GetAllowableRaw(unitType, cond)
            If entity IsNot Nothing Then
                Return Maybe.Some(Tuple.Create(entity.Value, entity.HeatingWB.GetValueOrDefault(0R)))
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 基本主管実長(最大)を取得します
        ''' </summary>
        Public Function GetMaxMainActualLength( _
            ByVal unitType As Integer, _
            ByVal pmv As Boolean, _
            ByVal horsePower As Double, _
            ByVal betweenIndoorHightDiff As Double, _
            ByVal indoorSelectionMode As IndoorSelectionMode _
        ) As Double

            ' Only Pmv, Horsepower, HeightDiff and the selection mode join No in this key;
            ' capacity name and phase system are left at their defaults.
            Dim cond As New AllowableCondition With _
            { _
                .No = 13, _
                .Pmv = pmv, _
                .Horsepower = horsePower, _
                .HeightDiff = betweenIndoorHightDiff, _
                .IndoorSelectionMode = indoorSelectionMode _
            }

            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 基本主管実長(最小)を取得します
        ''' </summary>
        Public Function GetMinMainActualLength( _
            ByVal unitType As Integer, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal coolingOnly As Boolean _
        ) As Maybe(Of Double)

            ' The key holds just the selection mode and the cooling-only flag besides No.
            Dim cond As New AllowableCondition With _
            { _
                .No = 61, _
                .IndoorSelectionMode = indoorSelectionMode, _
                .CoolingOnly = coolingOnly _
            }
            Dim v As Double = _unitManager.GetAllowable(unitType, cond)
            ' Zero is a valid minimum and comes back as Some(0); only a negative result becomes
            ' None.
            If v >= 0 Then
                Return Maybe.Some(v)
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 室内側許容管長を取得します
        ''' </summary>
        ''' <param name="unitType"></param>
        ''' <param name="capacityName"></param>
        ''' <param name="pmv"></param>
        ''' <param name="PhaseSystem"></param>
        ''' <param name="horsePower"></param>
        ''' <param name="containsOverBoundaryDxIFRA">横軸が集合において使用容量が超過しているか</param>
        ''' <param name="indoorSelectionMode">室内機選択方法</param>
        Public Function GetMaxIndoorLength( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal PhaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode _
        ) As Double

            ' Same condition fields as GetMaxTotalLength; only No differs, 8 instead of 1.
            Dim cond As New AllowableCondition With _
            { _
                .No = 8, _
                .CapacityName = capacityName, _
                .Pmv = pmv, _
                .PhaseSystem = PhaseSystem, _
                .Horsepower = horsePower, _
                .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                .IndoorSelectionMode = indoorSelectionMode _
            }

            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 室内間許容高低差を取得します
        ''' </summary>
        Public Function GetMaxInOutDiffHeight( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal PhaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal position As UnitPosition, _
            ByVal indoorHeightDiff As Double, _
            ByVal indoorAndHwmHeightDiff As Double, _
            ByVal containsOverBoundaryDxIFRA As Boolean, _
            ByVal indoorSelectionMode As IndoorSelectionMode, _
            ByVal coolingOnly As Boolean _
        ) As Double

            ' The larger of the two differences goes into the condition. For example,
            ' indoorHeightDiff 12 and indoorAndHwmHeightDiff 18 put 18 into HeightDiff.
            Dim height As Double = Math.Max(indoorHeightDiff, indoorAndHwmHeightDiff)

            ' No is left out of the initializer and set by the Select below, so the condition must
            ' not be used before that.
            Dim cond As New AllowableCondition With _
            { _
                .Pmv = pmv, _
                .CapacityName = capacityName, _
                .PhaseSystem = PhaseSystem, _
                .Horsepower = horsePower, _
                .HeightDiff = height, _
                .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                .IndoorSelectionMode = indoorSelectionMode, _
                .CoolingOnly = coolingOnly _
            }
            ' The unit position picks No: Upper 21, Lower 22, Center 30.
            Select Case position
                Case UnitPosition.Upper
                    cond.No = 21
                Case UnitPosition.Lower
                    cond.No = 22
                Case UnitPosition.Center
                    cond.No = 30
                Case Else
                    ' Any other position returns -1 without a lookup, the same negative value the
                    ' Maybe-returning methods read as not set.
                    Return -1R
            End Select
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 室内間許容高低差(最高～最低)を取得します
        ''' </summary>
        Public Function GetMaxInDiffHeight( _
            ByVal unitType As Integer, _
            ByVal capacityName As String, _
            ByVal pmv As Boolean, _
            ByVal phaseSystem As PhaseSystem, _
            ByVal horsePower As Double, _
            ByVal position As UnitPosition, _
            ByVal hwmState As HotWaterOperationState, _
            ByVal indoorSelectionMode As IndoorSelectionMode _
        ) As Double
            Dim no As Allowable
            ' The hot-water state moves each position to its own No. Without it, Upper, Center and
            ' Lower use 24, 23 and 25, the same values GetHeightInHwm uses in that case.
            Select Case position
                Case UnitPosition.Upper
                    no = CType(If(hwmState.Available, 40, 24), Allowable)
                Case UnitPosition.Center
                    no = CType(If(hwmState.Available, 39, 23), Allowable)
                Case UnitPosition.Lower
                    no = CType(If(hwmState.Available, 41, 25), Allowable)
            End Select

            ' No height difference is part of this key; the method returns the limit, and
            ' comparing against it is left to the caller.
            Dim cond As New AllowableCondition With _
            { _
                .No = no, _
                .CapacityName = capacityName, _
                .Pmv = pmv, _
                .PhaseSystem = phaseSystem, _
                .Horsepower = horsePower, _
                .IndoorSelectionMode = indoorSelectionMode _
            }
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 室外最大長さを取得する
        ''' </summary>
        Public Function GetLengthMaxOutdoor(unitType As Integer, horsePower As Double, containsOverBoundaryDxIFRA As Boolean) As Double
            ' Keyed only by horsepower and the DxIFRA overrun flag.
            Dim cond As New AllowableCondition With _
                { _
                    .No = 7, _
                    .Horsepower = horsePower, _
                    .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA _
                }
            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' 最遠室外ユニットまでの実長を取得する
        ''' </summary>
        Public Function GetLengthFurthestOutdoor(unitType As Integer, horsePower As Double) As Double
            ' Positional overload with No 5, pmv fixed to True and no phase system; several
            ' lookups below follow the same pattern with another No.
            Return _unitManager.GetAllowable(unitType, 5, True, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' 室外間の高さを取得する
        ''' </summary>
        Public Function GetHeightBetweenOutdoor(unitType As Integer, horsePower As Double) As Double
            Return _unitManager.GetAllowable(unitType, 26, True, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' BTマルチNA11-218/NA14-2321による
        ''' </summary>
        Public Function GetLengthMaxRealFSUnit(unitType As Integer, horsePower As Double, newModel As Boolean) As Double
            Dim v As Double
            ' newModel chooses No 46 over 9. GetMaxRealMultiPortFSUnit also reads 46, but without
            ' horsepower.
            If newModel Then
                v = _unitManager.GetAllowable(unitType, 46, True, PhaseSystem.None, horsePower)
            Else
                v = _unitManager.GetAllowable(unitType, 9, True, PhaseSystem.None, horsePower)
            End If
            Return v
        End Function

        ''' <summary>
        ''' 最大実長(相当)を取得する
        ''' </summary>
        Public Function GetLengthMaxEquivalentFSUnit(unitType As Integer, horsePower As Double) As Double
            Return _unitManager.GetAllowable(unitType, 10, True, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' ヘッダー最大～フレア継手長さまで(実)を取得します
        ''' BTマルチNA11-218/NA14-2321による
        ''' </summary>
        Public Function GetLengthMaxRealHeaderFSUnit(unitType As Integer, horsePower As Double) As Double
            Return _unitManager.GetAllowable(unitType, 11, True, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' ヘッダー最大～分岐間隔長さまで(相当)を取得します
        ''' </summary>
        Public Function GetLengthMaxEquivalentBranching( _
            unitType As Integer, _
            pmv As Boolean, _
            phaseSystem As PhaseSystem, _
            horsePower As Double, _
            containsOverBoundaryDxIFRA As Boolean, _
            indoorSelectionMode As IndoorSelectionMode _
        ) As Double
            Dim cond As New AllowableCondition With _
                { _
                    .No = 12, _
                    .Pmv = pmv, _
                    .PhaseSystem = phaseSystem, _
                    .Horsepower = horsePower, _
                    .ContainsOverBoundaryDxIFRA = containsOverBoundaryDxIFRA, _
                    .IndoorSelectionMode = indoorSelectionMode _
                }

            Return _unitManager.GetAllowable(unitType, cond)
        End Function

        ''' <summary>
        ''' フレア継手長さから分岐管までの実長(最低)を取得する
        ''' </summary>
        Public Function GetLengthMinFSUnit(unitType As Integer) As Double
            ' Overload without horsepower: only the unit type and the fixed No reach this lookup.
            Return _unitManager.GetAllowable(unitType, 38, True, PhaseSystem.None)
        End Function

        ''' <summary>
        ''' 1つめヘッダーの自動接続([同一容量]/[任意設定])が可能な上流側馬力かどうか
        ''' </summary>
        Public Function IsChangeableAutoFirstHeaderHorsepower(unitType As Integer, pmv As Boolean, horsePower As Double) As Boolean
            ' The bounds come from No 31 and 32, both looked up with the same horsepower that is
            ' then tested against them.
            Dim startNo As Double = Me._unitManager.GetAllowable(unitType, 31, pmv, PhaseSystem.None, horsePower)
            Dim endNo As Double = Me._unitManager.GetAllowable(unitType, 32, pmv, PhaseSystem.None, horsePower)
            ' The band is half-open. With start 8 and end 16, horsePower 8 or 12 gives True and 16
            ' gives False.
            Return (startNo <= horsePower) AndAlso (horsePower < endNo)
        End Function

        ''' <summary>
        ''' 自動接続が可能な下流(1つめヘッダー)馬力を取得する
        ''' </summary>
        Public Function GetConnectableFirstHeaderHorsepower(unitType As Integer, pmv As Boolean, phaseSystem As PhaseSystem, horsePower As Double) As Double
            ' Unlike the check above, this lookup passes the caller's phaseSystem rather than
            ' PhaseSystem.None.
            Return Me._unitManager.GetAllowable(unitType, 32, pmv, phaseSystem, horsePower)
        End Function

        ''' <summary>
        ''' 1つめヘッダーの自動接続([同一容量]/[任意設定])が可能な上流側馬力かどうか
        ''' </summary>
        Public Function IsConnectableFirstHeaderHorsepower(unitType As Integer, pmv As Boolean, phaseSystem As PhaseSystem, horsePower As Double) As Boolean
            Dim endNo As Double = GetConnectableFirstHeaderHorsepower(unitType, pmv, phaseSystem, horsePower)
            ' Only the upper end is tested, with no lower bound from No 31, so horsepower below
            ' the start of the band in IsChangeableAutoFirstHeaderHorsepower still returns True
            ' here.
            Return horsePower < endNo
        End Function

        ''' <summary>
        ''' ヘッダー許容接続馬力（室内機）を超えたか？
        ''' </summary>
        Public Function IsExceedHeaderConnectableHorsepower( _
            unitType As Integer, _
            pmv As Boolean, _
            phaseSystem As PhaseSystem, _
            horsePower As Double, _
            connectedHorsepower As Double _
        ) As Boolean
            ' The limit is looked up from the header's own horsePower, while the value compared is
            ' the connected total.
            Dim a As Double = Me._unitManager.GetAllowable(unitType, 34, pmv, phaseSystem, horsePower)
            ' DoubleUtils.NearlyGreater decides whether the connected horsepower is over the
            ' limit; an equal value does not pass through a plain greater-than test here.
            Return DoubleUtils.NearlyGreater(connectedHorsepower, a)
        End Function

        ''' <summary>
        ''' ヘッダー許容接続容量（室内機）を超えたか？
        ''' </summary>
        Public Function IsExceedHeaderConnectableCapacity( _
            unitType As Integer, _
            pmv As Boolean, _
            phaseSystem As PhaseSystem, _
            horsePower As Double, _
            connectedCapacity As Double _
        ) As Boolean
            ' Same pattern as the horsepower check, with No 35 and the connected capacity in place
            ' of horsepower.
            Dim a As Double = Me._unitManager.GetAllowable(unitType, 35, pmv, phaseSystem, horsePower)
            Return DoubleUtils.NearlyGreater(connectedCapacity, a)
        End Function

        ''' <summary>
        ''' ヘッダー許容接続馬力（分岐器迄）を取得する
        ''' </summary>
        Public Function GetHorsepowerHeaderBranchMaximum(unitType As Integer, pmv As Boolean, horsePower As Double) As Double
            ' Passes PhaseSystem.None rather than a caller's phase, unlike the two exceed checks
            ' above.
            Return Me._unitManager.GetAllowable(unitType, 33, pmv, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' ヘッダー許容接続容量（分岐器迄）を取得する
        ''' </summary>
        Public Function GetCapacityHeaderBranchMaximum(unitType As Integer, pmv As Boolean, horsePower As Double) As Double
            ' Same as the horsepower maximum above, with No 36.
            Return Me._unitManager.GetAllowable(unitType, 36, pmv, PhaseSystem.None, horsePower)
        End Function

        ''' <summary>
        ''' 冷媒配管との不整合となる最小上下分の高さを取得する
        ''' </summary>
        Public Function GetDistrustHeight(unitType As Integer) As Double
            ' pmv is False and neither horsepower nor phase is passed, so only the unit type
            ' varies this lookup.
            Return Me._unitManager.GetAllowable(unitType, 37, False, PhaseSystem.None)
        End Function

        ''' <summary>
        ''' 室外間の落差(H-H間接続)を取得する
        ''' </summary>
        Public Function GetHeightHwmHwm(unitType As Integer, horsepower As Double) As Double
            ' pmv is fixed to False here, whereas the other lookups that pass only horsepower use
            ' True.
            Return Me._unitManager.GetAllowable(unitType, 42, False, PhaseSystem.None, horsepower)
        End Function

        ''' <summary>
        ''' 室内間の高低差を取得する
        ''' </summary>
        Public Function GetHeightInHwm(unitType As Integer, horsepower As Double, position As UnitPosition, hwmState As HotWaterOperationState) As Double
            ' Center, Upper and Lower map to 43, 44 and 45 when hot water is available, and to 23,
            ' 24 and 25 otherwise.
            Dim no As Allowable
            Select Case position
                Case UnitPosition.Center
                    no = CType(If(hwmState.Available, 43, 23), Allowable)
                Case UnitPosition.Upper
                    no = CType(If(hwmState.Available, 44, 24), Allowable)
                Case UnitPosition.Lower
                    no = CType(If(hwmState.Available, 45, 25), Allowable)
            End Select
            ' pmv is fixed to False here, while GetMaxInDiffHeight passes the caller's pmv for the
            ' same non-hot-water values.
            Return Me._unitManager.GetAllowable(unitType, no, False, PhaseSystem.None, horsepower)
        End Function

        ''' <summary>
        ''' リアルFSユニット許容台数(合計)を取得する
        ''' </summary>
        Public Function GetMaxRealMultiPortFSUnit(unitType As UnitTypes) As Maybe(Of Double)
            ' The condition carries only No, so the result varies by unit type alone.
            Dim value As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 46} _
            )
            ' A negative value means not set and becomes None; zero stays Some(0).
            If value >= 0 Then
                Return Maybe.Some(value)
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 主管パワー(ポート自動接続)を取得する
        ''' </summary>
        Public Function GetMainPowerMultiPortAutoConnecting(unitType As UnitTypes) As Double
            ' The raw value is returned with no sign check, unlike the count above.
            Return Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 47} _
            )
        End Function

        ''' <summary>
        ''' 複数ポートでのリアルFSユニットのトータル管長を取得する
        ''' </summary>
        Public Function GetTotalPipeLengthMultiPortFSUnit(unitType As UnitTypes, branch As Integer) As Maybe(Of Double)
            Dim no As Integer = 0
            ' Only 4 and 6 branches have a No, 49 and 50.
            Select Case branch
                Case 4 : no = 49
                Case 6 : no = 50
            End Select
            ' Any other branch count, such as 8, leaves no at 0 and returns None without a lookup.
            If no = 0 Then
                Return Maybe.None
            End If

            Dim value As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = no} _
            )
            ' A negative lookup result is also None, so Some always holds a value of zero or more.
            If value < 0 Then
                Return Maybe.None
            End If

            Return Maybe.Some(value)
        End Function

        ''' <summary>
        ''' FSユニットの室内機間（下側）落差を取得する
        ''' </summary>
        Public Function GetHeightBetweenIndoorInFSUnit(unitType As Integer, horsePower As Double, newModel As Boolean) As Maybe(Of Double)
            ' newModel routes to the lookup with No 56; otherwise the lookup with No 29 is used.
            ' Both turn a negative result into None.
            If newModel Then
                Return GetHeightBetweenIndoorInNewFSUnit(unitType, horsePower)
            Else
                Return GetHeightBetweenIndoorInOldFSUnit(unitType, horsePower)
            End If
        End Function

        ''' <summary>
        ''' FSユニット(NA14-2321とそれ以降の型式のもの)の室内機間（下側）落差を取得する
        ''' </summary>
        Private Function GetHeightBetweenIndoorInNewFSUnit(unitType As Integer, horsePower As Double) As Maybe(Of Double)
            ' No 56 with pmv True and no phase system; horsepower is the only other input.
            Dim value As Double = Me._unitManager.GetAllowable( _
                unitType, 56, True, PhaseSystem.None, horsePower _
            )
                If value >= 0 Then
                    Return Maybe.Some(value)
                Else
                    Return Maybe.None
                End If
        End Function

        ''' <summary>
        ''' FSユニット(NA14-2321以前の型式のもの)の室内機間（下側）落差を取得する
        ''' </summary>
        Private Function GetHeightBetweenIndoorInOldFSUnit(unitType As Integer, horsePower As Double) As Maybe(Of Double)
            ' Same shape as the newer-model lookup, with No 29.
            Dim value As Double = Me._unitManager.GetAllowable( _
                unitType, 29, True, PhaseSystem.None, horsePower _
            )
            If value >= 0 Then
                Return Maybe.Some(value)
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 室内間の高低差警告を表示する必要があるかどうかを取得する
        ''' </summary>
        ''' <param name="unitType">ユニット種類</param>
        ''' <param name="horsePower">馬力</param>
        ''' <param name="position">ユニットの位置</param>
        ''' <param name="indoorHeightDiff">上下差分</param>
        ''' <returns>室内間下側落差(NA14-2321とそれ以降の型式のもの)が存在する下側ユニットの場合で「室内間下側落差」>=「上下差分」>「室内間上下限界上下差」の時True、それ以外はFalseを返します</returns>
        ''' <remarks>B_H-21 室内間の高低差に対する警告表示方法の見直し通知</remarks>
        Public Function NeedWarningAboutIndoorHeightDiff(unitType As UnitTypes, horsePower As Double, position As UnitPosition, indoorHeightDiff As Double) As Boolean
            ' Only lower units can get this warning; any other position returns False with no
            ' lookup.
            If position <> UnitPosition.Lower Then
                Return False
            End If

            ' v1 is the upper end of the warning band.
            Dim v1 As Double = Me._unitManager.GetAllowable((unitType), New AllowableCondition With {.No = 48, .Horsepower = horsePower})
            ' A value of 0 or less means the unit type has no such band, so the method stops with
            ' False before the second lookup.
            If v1 <= 0.0R Then
                Return False
            End If
            ' v2 uses No 25, the same Lower value GetMaxInDiffHeight reads when hot water is
            ' unavailable.
            Dim v2 As Double = Me._unitManager.GetAllowable((unitType), New AllowableCondition With {.No = 25, .Horsepower = horsePower})

            ' Warns when v2 < diff <= v1. With v2 15 and v1 30, a difference of 20 or 30 gives
            ' True, while 15 or 31 gives False.
            Return (v2 < indoorHeightDiff) AndAlso (indoorHeightDiff <= v1)
        End Function

        ''' <summary>
        ''' 接続台数指定時の最大接続値を取得する
        ''' </summary>
        ''' <param name="unitType"></param>
        ''' <param name="horsePower"></param>
        Public Function GetOldSinglePortConnectingLimit(unitType As UnitTypes, horsePower As Double) As Maybe(Of Double)
            Dim val As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 51, .Horsepower = horsePower} _
            )
            ' A negative value means not set; zero is kept as Some(0).
            If val < 0 Then
                Return Maybe.None
            Else
                Return Maybe.Some(val)
            End If
        End Function

        ''' <summary>
        ''' 推奨される接続容量比率を取得する
        ''' </summary>
        Public Function GetRecommendedRatio(unitType As UnitTypes) As Double
            Dim val As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 52} _
            )
            ' A missing value throws rather than returning None, so callers of this method and of
            ' IsRecommendedRatio get an exception for unit types without the setting.
            If val < 0 Then
                Throw New InvalidOperationException(String.Format("推奨される接続容量が未設定です。UnitType: {0}", unitType))
            End If
            Return val
        End Function

        ''' <summary>
        ''' 推奨される接続容量を満たしているか
        ''' </summary>
        Public Function IsRecommendedRatio(ByVal unitType As UnitTypes, ByVal ratio As Double) As Boolean
            ' Meeting the ratio exactly counts. With a recommended ratio of 0.5, a ratio of 0.5
            ' gives True.
            Return ratio >= GetRecommendedRatio(unitType)
        End Function

        ''' <summary>
        ''' 標準で許可されている室内接続比率の下限値を取得する
        ''' </summary>
        Public Function GetMinimumStandardRatio(unitType As UnitTypes) As Double
            Dim val As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 53} _
            )
            ' Same throwing contract as GetRecommendedRatio, with No 53.
            If val < 0 Then
                Throw New InvalidOperationException(String.Format("標準で許可されている室内接続比率の下限値が未設定です。UnitType: {0}", unitType))
            End If
            Return val
        End Function

        ''' <summary>
        ''' 対応機種の範囲内かどうか
        ''' </summary>
        Public Function WithinRangeOfContactAgent(unitType As UnitTypes, horsePower As Double) As Boolean
            ' The lower-bound lookup takes horsepower, while the upper bound from No 55 is keyed
            ' by unit type only.
            Dim min As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 54, .Horsepower = horsePower} _
            )
            Dim max As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 55} _
            )

            ' Only exactly -1 from either lookup counts as unset and returns False.
            If (min = -1) OrElse (max = -1) Then
                Return False
            End If

            ' Otherwise Range decides whether horsePower lies between min and max.
            Return New Range(min, max).Within(horsePower)
        End Function

        ''' <summary>
        ''' DxIFRA連結時の境界容量を取得する
        ''' </summary>
        Public Function GetBoundaryCapacityDxIFRAConnectWithOther(unitType As UnitTypes) As Maybe(Of Double)
            Dim value As Double = Me._unitManager.GetAllowable( _
                CInt(unitType), _
                New AllowableCondition With {.No = 57} _
            )
            ' Negative means not set; zero stays Some(0).
            If value >= 0 Then
                Return Maybe.Some(value)
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        ''' 連結するかどうか(DxIFRAの場合、必ず連結する)
        ''' </summary>
        Public Function GetOnlySameDxIFRACapacityRange(unitType As UnitTypes) As Maybe(Of Range)
            Dim min As Double = Me._unitManager.GetAllowable( _
                CInt(unitType), _
                New AllowableCondition With {.No = 58} _
            )
            Dim max As Double = Me._unitManager.GetAllowable( _
                CInt(unitType), _
                New AllowableCondition With {.No = 59} _
            )
            ' Both bounds must be present. If either is negative the result is None, never a Range
            ' with only one end.
            If (min < 0) OrElse (max < 0) Then
                Return Maybe.None
            Else
                Return Maybe.Some(New Range(min, max))
            End If
        End Function

        ''' <summary>
        ''' DxIFRAの場合、境界容量が該当以上の場合DxIFRA同士を一台ずつでの接続が再度推奨
        ''' </summary>
        Public Function GetBoundaryDxIFRACapacityOneByOne(unitType As UnitTypes) As Maybe(Of Double)
            Dim value As Double = Me._unitManager.GetAllowable( _
                CInt(unitType), _
                New AllowableCondition With {.No = 60} _
            )
            ' Negative means not set; zero stays Some(0).
            If value >= 0 Then
                Return Maybe.Some(value)
            Else
                Return Maybe.None
            End If
        End Function

        ''' <summary>
        '''DxIFRAの場合、境界容量が該当以下まで許容し、それ以上の場合はFSユニットにて接続するように推奨
        ''' </summary>
        Public Function GetBoundaryCapacityAllowableForDxIFRA(unitType As UnitTypes) As Maybe(Of Double)
            Dim value As Double = Me._unitManager.GetAllowable( _
                unitType, _
                New AllowableCondition With {.No = 62} _
            )
            ' Negative means not set; zero stays Some(0).
            If value >= 0 Then
                Return Maybe.Some(value)
            Else
                Return Maybe.None
            End If
        End Function
    End Class
End Namespace
