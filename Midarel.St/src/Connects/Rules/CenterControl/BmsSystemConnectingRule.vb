' Checks that a wiring system with BMS or open-network linking holds at most 64 indoor units.
' Result skips the check when the open network is empty and the bms is empty or of a compliant
' series. Otherwise it sums indoor units over every stored outdoor unit in the given unit's wiring
' system, plus the given unit and the units being added.
Imports Midarel.Entity
Imports Midarel.St.Extensions

Namespace Connects.Rules.CenterControl

    ''' <summary>
    ''' AddressBMS連携※のシステム接続に関する問題を検証します。
    ''' </summary>
    Public Class BmsSystemConnectingRule

        Private Const WiringSystemIndoorMax As Integer = 64

        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        ''' <summary>
        ''' AddressBMS連携※接続処理を検証します。
        ''' </summary>
        Public Function Result(outdoor As OutdoorSetting,
                           additionalIndoorCount As Integer, bms As BmsType, openNetwork As BmsType) As Result(Of Unit, Integer)
            If (bms.IsEmpty OrElse bms.System.IsCompliantSeries()) AndAlso openNetwork.IsEmpty Then Return Midarel.St.Result.Pass
            ' The given unit is appended so it is counted even before it is stored in the
            ' settings. DistinctBy on No keeps it from being counted twice when it is already
            ' stored.
            Dim setting = _settings.OutdoorSettings.Where(Function(o) o.WiringSystem = outdoor.WiringSystem).Concat({outdoor})
            Dim count = setting.DistinctBy(Function(o) o.No).ToArray.Sum(Function(o) CalculateIndoorCount(o))
            ' Example: 40 indoor units already wired plus 24 added gives 64, which passes; 25
            ' added gives 65, which fails with 64 as the error value.
            If count + additionalIndoorCount <= WiringSystemIndoorMax Then Return Midarel.St.Result.Pass
            Return Midarel.St.Result.Fail(WiringSystemIndoorMax)
        End Function

        ''' <summary>
        ''' Counts entries in the zone settings' indoor list whose OutdoorUnitNo equals the outdoor
        ''' unit's No.
        ''' </summary>
        Private Function CalculateIndoorCount(outdoor As OutdoorSetting) As Integer
            Return Me._settings.ZoneSetting _
                                    .GetIndoorList _
                                    .Where(Function(indoor) indoor.OutdoorUnitNo = outdoor.No) _
                                    .Count
        End Function

    End Class

End Namespace
