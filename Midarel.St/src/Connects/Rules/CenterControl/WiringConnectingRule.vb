' Checks that a wiring system containing an outdoor unit connected to a central controller holds
' at most 64 indoor units. A unit with no such connection passes. Otherwise indoor units are
' summed over the stored outdoor units of the same wiring system and the given unit, plus the
' units being added.
Imports Midarel.Entity
Imports Midarel.St.Extensions

Namespace Connects.Rules.CenterControl

    ''' <summary>
    ''' 配管接続に関する問題を検証します。
    ''' </summary>
    Public Class WiringConnectingRule

        Private Const WiringSystemIndoorMax As Integer = 64

        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        ''' <summary>
        ''' 配管接続処理を検証します。
        ''' </summary>
        Public Function Result(outdoor As OutdoorSetting, additionalIndoorCount As Integer) As Result(Of Unit, Integer)

            ' Whether the limit applies at all depends only on the controller settings reporting a
            ' connection to this outdoor unit's No.
            If Not Me._settings.CentralControllerSetting.IsConnectedToOutdoor(outdoor.No) Then
                Return Midarel.St.Result.Pass
            End If

            Dim setting = _settings.OutdoorSettings.Where(Function(o) o.WiringSystem = outdoor.WiringSystem).Concat({outdoor})
            ' DistinctBy on No stops the given unit being counted twice when it is already stored.
            ' Example: 60 indoor units in the system plus 5 added gives 65, which fails with 64.
            Dim count = setting.DistinctBy(Function(o) o.No).ToArray.Sum(Function(o) CalculateIndoorCount(o))

            If count + additionalIndoorCount <= WiringSystemIndoorMax Then Return Midarel.St.Result.Pass

            Return Midarel.St.Result.Fail(WiringSystemIndoorMax)
        End Function

        Private Function CalculateIndoorCount(outdoor As OutdoorSetting) As Integer
            Return Me._settings.ZoneSetting _
                                    .GetIndoorList _
                                    .Where(Function(indoor) indoor.OutdoorUnitNo = outdoor.No) _
                                    .Count
        End Function

    End Class

End Namespace
