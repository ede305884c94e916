' Decides whether a 0–10 V unit may be added for an outdoor unit on DxIF piping, based on the
' outdoor units already linked to the given controllers. IsMatch finds those outdoors by number
' and allows the addition when none shares this outdoor's wiring system, or when none uses the
' all-zone air-conditioning selection mode.
Imports Midarel.Entity

Namespace Connects.Rules.DxIF
    Public Class DxIF0to10ControllerConnectingRule

        Private ReadOnly _settings As Settings

        Public Sub New(settings As Settings)
            _settings = settings
        End Sub

        ''' <summary>
        ''' DxIF 配管の場合、0 ~ 10V ユニットを追加していいか
        ''' </summary>
        Public Function IsMatch(outdoorSetting As OutdoorSetting, connectSettings As ControllerSettingCollection) As Boolean
            ' Each connected system is joined to the outdoor setting with the same No. An outdoor
            ' linked from several controllers appears more than once, which does not change the
            ' Any and All results.
            Dim outdoors = connectSettings.SelectMany(Function(controller) controller.ConnectSystemCollection, Function(controller, connect) New With {.controller = controller, .connect = connect}).
                SelectMany(Function(a) _settings.OutdoorSettings, Function(a, outdoor) New With {.a = a, .outdoor = outdoor}).Where(Function(a) a.outdoor.No = a.a.connect.No).
                Select(Function(a) a.outdoor).ToArray()
            ' An empty controller collection yields no outdoors, so the addition is allowed.
            If Not outdoors.Any(Function(o) o.WiringSystem = outdoorSetting.WiringSystem) Then
                Return True
            End If
            ' This covers every linked outdoor, not only those on the matching wiring system.
            Return outdoors.All(Function(outdoor) outdoor.IndoorSelectionMode <> IndoorSelectionMode.AllZoneAirCon)
        End Function

    End Class
End Namespace
