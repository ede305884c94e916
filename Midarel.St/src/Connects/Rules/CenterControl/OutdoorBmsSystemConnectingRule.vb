' Checks the indoor-unit count of a single outdoor unit when BMS or open-network linking is in
' use. SHRME units get a lower limit. Only indoor units attached to the given outdoor unit are
' counted, not those of its whole wiring system, and the units being added are included in the
' total.
Imports Midarel.Entity

Namespace Connects.Rules.CenterControl

    ''' <summary>
    ''' 手元リモコンのシステム接続に関する問題を検証します。 
    ''' </summary>
    Public Class OutdoorBmsSystemConnectingRule

        Private Const WiringSystemIndoorMax As Integer = 64
        ''' <summary>
        ''' Replaces the 64 limit whenever the outdoor unit's type is SHRME.
        ''' </summary>
        Private Const SHRME_WiringSystemIndoorMax As Integer = 54

        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        ''' <summary>
        ''' [標準音声ユニット][AddressBMS連携]接続処理を検証します。
        ''' </summary>
        Public Function Result(outdoor As OutdoorSetting,
                           additionalIndoorCount As Integer, bms As BmsType, openNetwork As BmsType) As Result(Of Unit, Integer)
            ' Passes without counting when the open network is empty and the bms is empty or of a
            ' compliant series.
            If (bms.IsEmpty OrElse bms.System.IsCompliantSeries()) AndAlso openNetwork.IsEmpty Then Return Midarel.St.Result.Pass
            Dim count = Me.CalculateIndoorCount(outdoor) + additionalIndoorCount
            ' Example: a SHRME unit with 50 indoor units and 5 added gives 55, which exceeds 54
            ' and fails with 54; any other type would pass up to 64.
            Dim max = If(outdoor.UnitType = Midarel.CmUnitType.SHRME, SHRME_WiringSystemIndoorMax, WiringSystemIndoorMax)
            If count <= max Then Return Midarel.St.Result.Pass
            Return Midarel.St.Result.Fail(max)
        End Function

        Private Function CalculateIndoorCount(outdoor As OutdoorSetting) As Integer
            Return Me._settings.ZoneSetting _
                                    .GetIndoorList _
                                    .Where(Function(indoor) indoor.OutdoorUnitNo = outdoor.No) _
                                    .Count
        End Function
    End Class

End Namespace
