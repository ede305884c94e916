' Builds the drop-down editor that lists outdoor unit capacities for a sheet cell. Candidates come
' from the equipment data for the unit type, the selected capacity and the indoor selection mode.
' They are ordered by priority, cooling-only flag, phase system, set level and horsepower. Each
' becomes a combo item that shows the capacity name and carries its number. The nested comparer
' ranks phase systems one way for mini unit types and another way for the rest.
Imports GrapeCity.Win.ElTabelle.Editors
Imports GrapeCity.Win.ElTabelle

Namespace Sheets
    ''' <summary>
    ''' 室外機対象のCapacityComboBoxを作成するクラス
    ''' </summary>
    Partial Public Class OutdoorCapacityEditorCreator

        Partial Private Class PhaseSystemComparer
            Implements IComparer(Of Midarel.PhaseSystem)

            Private ReadOnly unitType As Midarel.UnitTypes

            Public Sub New(ByVal unitType As Midarel.UnitTypes)
                Me.unitType = unitType
            End Sub

            ''' <summary>
            ''' Mini units list single phase first, the other unit types three phase first.
            ''' </summary>
            Public Function Compare(ByVal x As Midarel.PhaseSystem, ByVal y As Midarel.PhaseSystem) As Integer Implements IComparer(Of Midarel.PhaseSystem).Compare
                Dim order As Midarel.PhaseSystem() = If(unitType.IsMini(), _
                    New Midarel.PhaseSystem() {Midarel.PhaseSystem.SinglePhase, Midarel.PhaseSystem.ThreePhase, Midarel.PhaseSystem.ThreeToOne}, _
                    New Midarel.PhaseSystem() {Midarel.PhaseSystem.ThreePhase, Midarel.PhaseSystem.ThreeToOne, Midarel.PhaseSystem.SinglePhase})
                ' A phase missing from the order array ranks after every listed one. For example,
                ' for a non-mini type ThreePhase ranks 0, SinglePhase ranks 2 and any other value
                ' ranks 3.
                Dim rank As Func(Of Midarel.PhaseSystem, Integer) = Function(phase) If(Array.IndexOf(order, phase) < 0, order.Length, Array.IndexOf(order, phase))
                Return rank(x).CompareTo(rank(y))
            End Function


        End Class

        ''' <summary>
        ''' The comparers keep no changing state, so one shared instance per ordering serves every
        ''' call.
        ''' </summary>
        Private Shared standardComparer As New PhaseSystemComparer(Midarel.UnitTypes.Standard)
        Private Shared miniSmmsComparer As New PhaseSystemComparer(Midarel.UnitTypes.MiniSmms)


        ''' <summary>
        ''' 室外機対象のCapacityComboBoxを生成する。
        ''' </summary>
        ''' <param name="unitTypeValue">対象とする機器のユニットタイプ</param>
        ''' <param name="selectedCapacityNo">選択中のCapacityNo</param>
        Public Overloads Shared Function Create(ByVal unitTypeValue As Integer, _
                                                ByVal equipment As Midarel.Entity.EquipmentEntity, _
                                                ByVal selectedCapacityNo As Integer, _
                                                ByVal indoorSelectionMode As Midarel.IndoorSelectionMode) As SuperiorComboEditor

            ' Converts the integer unit type to the enum and delegates to the overload below.
            Return Create(CType(unitTypeValue, Midarel.UnitTypes), _
                          equipment, _
                          selectedCapacityNo, _
                          indoorSelectionMode)
        End Function

        ''' <summary>
        ''' 室外機対象のCapacityComboBoxを生成する。
        ''' </summary>
        ''' <param name="unitType">対象とする機器のユニットタイプ列挙体</param>
        ''' <param name="selectedCapacityNo">選択中のCapacityNo</param>
        Public Overloads Shared Function Create(ByVal unitType As Midarel.UnitTypes, ByVal equipment As Midarel.Entity.EquipmentEntity, _
                                                ByVal selectedCapacityNo As Integer, _
                                                ByVal indoorSelectionMode As Midarel.IndoorSelectionMode) As SuperiorComboEditor
            ' 生成するエディタ
            Dim outdoorCombo As New SuperiorComboEditor
            ' Mini unit types put SinglePhase first; all other types put ThreePhase first.
            Dim comparer As PhaseSystemComparer = If(unitType.IsMini(), miniSmmsComparer, standardComparer)
            Dim capacities As Midarel.Entity.OutdoorCapacityCollection = equipment.GetCandidateOutdoorCapacities(unitType, selectedCapacityNo, indoorSelectionMode)
            ' The highest Priority comes first. Within a priority, entries whose IsCoolingOnly is
            ' False come before True. Remaining ties are broken by phase rank, then by ascending
            ' set level and horsepower.
            Dim sortedList = capacities _
                             .OrderByDescending(Function(c) c.Priority) _
                             .ThenBy(Function(c) c.IsCoolingOnly) _
                             .ThenBy(Function(c) c.PhaseSystem, comparer) _
                             .ThenBy(Function(c) c.SetLevel) _
                             .ThenBy(Function(c) c.HorsePower)

            Dim items As ComboItem() = sortedList.Select(Function(c)
                                                             Dim item As New ComboItem
                                                             item.Content = c.Name
                                                             ' The item's Value is the capacity number, not the
                                                             ' displayed name.
                                                             item.Value = c.No
                                                             Return item
                                                         End Function).ToArray()

            '選択肢の登録
            outdoorCombo.Items.AddRange(items)

            '選択肢は基本的に不変なのでKeyDownイベントは不要
            outdoorCombo.Editable = False
            ' SortOrder None keeps the order computed above instead of letting the control re-sort
            ' the items by text.
            outdoorCombo.SortOrder = System.Windows.Forms.SortOrder.None
            outdoorCombo.ValueAsIndex = False
            ' Up to twenty items show before the list scrolls.
            outdoorCombo.MaxDropDownItems = 20


            Return outdoorCombo
        End Function


    End Class
End Namespace
