' Checks that the outdoor units reached by a central controller's connections carry at most 64
' indoor units in total. Given a controller collection, each controller's connections are grouped
' by LANTALIA link number and each group is checked separately. Given Nothing, the settings'
' compliant, central, on/off and BMS system collections are checked in that order. A group is
' checked only if it reaches an outdoor unit in the given unit's wiring system. The first failure
' found is returned.
Imports Midarel.Entity
Imports Midarel.St.Extensions

Namespace Connects.Rules.CenterControl

    ''' <summary>
    ''' [コンプライアント集中コントローラ・集中コントローラ・集中コントローラON/OFF専用リモコン]接続数に関する問題を検証します。
    ''' </summary>
    Public Class CentralControllerConnectingRule

        Private Const WiringSystemIndoorMax As Integer = 64

        Private ReadOnly _settings As Midarel.Entity.Settings
        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub
        ''' <summary>
        ''' [コンプライアント集中コントローラ・集中コントローラ・集中コントローラON/OFF専用リモコン]接続数に関する問題を検証します。
        ''' </summary>
        Public Function Result(outdoor As OutdoorSetting,
                           additionalIndoorCount As Integer, connectSettings As ControllerSettingCollection) As Result(Of Unit, Integer)
            ' Nothing means no particular controller was named, so every controller category held
            ' in the settings is checked instead.
            If connectSettings Is Nothing Then
                Return Me.ResultCore(outdoor, additionalIndoorCount)
            End If
            Return Me.ResultCore(outdoor, additionalIndoorCount, connectSettings)
        End Function

        Private Function ResultCore(outdoor As OutdoorSetting,
                        additionalIndoorCount As Integer) As Result(Of Unit, Integer)
            Dim compliantSettings = Me._settings.CentralControllerSetting _
                        .CompliantSettings
            Dim centralSettings = Me._settings.CentralControllerSetting _
                        .CentralSettings
            Dim onOffSettings = Me._settings.CentralControllerSetting _
                        .OnOffSettings
            Dim bmsSystemSettings = Me._settings.CentralControllerSetting _
                        .BmsSystemSettings
            ' The loop stops at the first category that fails. The error value is 64 whichever
            ' category it is.
            For Each setting In {compliantSettings,
                              centralSettings,
                              onOffSettings,
                              bmsSystemSettings}
                ' Passes a non-Nothing collection back into the public Result, which routes it to
                ' the grouped overload below.
                Dim facts = Me.Result(outdoor, additionalIndoorCount, setting)
                If facts.IsFail Then
                    Return facts
                End If
            Next
            Return Midarel.St.Result.Pass
        End Function

        Private Function ResultCore(outdoor As OutdoorSetting,
                                additionalIndoorCount As Integer, connectSettings As ControllerSettingCollection) As Result(Of Unit, Integer)
            ' An empty collection runs no loop and passes.
            For Each controllerSetting In connectSettings
                Dim connects = controllerSetting.ConnectSystemCollection
                ' Each LANTALIA link is limited separately, so connections are grouped by link number
                ' and checked group by group.
                Dim group = connects.GroupBy(Function(c) c.LantaliaLinkNo)
                For Each g In group
                    ' The group is an IEnumerable(Of ConnectSystemEntity), so this resolves to the
                    ' overload that checks a single link group.
                    Dim fact = Me.ResultCore(outdoor, additionalIndoorCount, g)
                    If fact.IsFail Then Return fact
                Next
            Next
            Return Midarel.St.Result.Pass
        End Function

        Private Function ResultCore(outdoor As OutdoorSetting,
                        additionalIndoorCount As Integer, connectSettings As IEnumerable(Of ConnectSystemEntity)) As Result(Of Unit, Integer)
            ' Unlike the wiring-system rules, every stored outdoor unit is taken here, not only
            ' those in one wiring system. The given unit is appended so that a unit not yet stored
            ' still takes part.
            Dim setting = Me._settings.OutdoorSettings.Concat({outdoor})

            ' Pairs each distinct outdoor unit with each connection in the group and keeps the
            ' outdoor units whose No equals a connection's No. The result is the set of outdoor
            ' units this link group reaches.
            Dim connects = setting.DistinctBy(Function(o) o.No).
                    SelectMany(Function(__) connectSettings, Function(o, c) New With {.Outdoor = o, .Connect = c}).
                    Where(Function(p) p.Connect.No = p.Outdoor.No).
                    Select(Function(p) p.Outdoor).ToArray
            ' A group that reaches no unit of the given unit's wiring system does not concern it,
            ' so it passes without counting.
            If Not connects.Any(Function(o) o.WiringSystem = outdoor.WiringSystem) Then Return Midarel.St.Result.Pass

            ' Example: a group reaching two units with 30 and 20 indoor units, with 15 being
            ' added, totals 65 and fails with 64.
            Dim count = connects.Sum(Function(o) CalculateIndoorCount(o))
            If (count + additionalIndoorCount) > WiringSystemIndoorMax Then
                Return Midarel.St.Result.Fail(WiringSystemIndoorMax)
            End If

            Return Midarel.St.Result.Pass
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
