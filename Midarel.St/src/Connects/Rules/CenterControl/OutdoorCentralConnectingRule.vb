' Checks the indoor-unit count of a single outdoor unit against central controller connections.
' The limit drops from 64 to 54 for a SHRME unit that a controller connects. Given a collection,
' only that collection decides the limit. Given Nothing, each of the settings' four controller
' collections is checked in turn, and a plain 64 check is made when all four are empty. Only
' indoor units whose OutdoorUnitNo equals the given unit's No are counted.
Imports Midarel.Entity

Namespace Connects.Rules.CenterControl

    ''' <summary>
    ''' [コンプライアント集中コントローラ・集中コントローラ・集中コントローラON/OFF専用リモコン]接続数に関する問題を検証します。
    ''' </summary>
    Public Class OutdoorCentralConnectingRule

        Private Const WiringSystemIndoorMax As Integer = 64
        Private Const SHRME_WiringSystemIndoorMax As Integer = 54

        Private ReadOnly _settings As Midarel.Entity.Settings
        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub
        ''' <summary>
        ''' [コンプライアント集中コントローラ・集中コントローラ・集中コントローラON/OFF専用リモコン]接続数に関する問題を検証します。
        ''' </summary>
        Public Function Result(outdoor As OutdoorSetting,
                           additionalIndoorCount As Integer, connectSettings As ControllerSettingCollection) As Result(Of Unit, Integer)
            ' Nothing selects the check across every controller category in the settings.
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

            ' With no controllers in any category, the SHRME limit cannot apply, so only the 64
            ' limit is checked.
            If compliantSettings.Count = 0 AndAlso
               centralSettings.Count = 0 AndAlso
               onOffSettings.Count = 0 AndAlso bmsSystemSettings.Count = 0 Then

                Dim count = Me.CalculateIndoorCount(outdoor) + additionalIndoorCount
                If count <= WiringSystemIndoorMax Then Return Midarel.St.Result.Pass
                Return Midarel.St.Result.Fail(WiringSystemIndoorMax)
            End If

            ' Each category tests the same count. A SHRME unit connected in any one category
            ' therefore fails above 54, and the first failing category's result is returned.
            For Each setting In {compliantSettings,
                              centralSettings,
                              onOffSettings,
                              bmsSystemSettings}
                ' Calls the collection overload directly rather than going back through the public
                ' Result.
                Dim facts = Me.ResultCore(outdoor, additionalIndoorCount, setting)
                If facts.IsFail Then
                    Return facts
                End If
            Next
            Return Midarel.St.Result.Pass
        End Function

        Private Function ResultCore(outdoor As OutdoorSetting,
                                    additionalIndoorCount As Integer, connectSettings As ControllerSettingCollection) As Result(Of Unit, Integer)
            ' Example: a SHRME unit with 50 indoor units and 6 added. If a controller here
            ' connects its No, the total of 56 exceeds 54 and fails with 54. If none does, it
            ' passes under 64.
            Dim max = WiringSystemIndoorMax
            If outdoor.UnitType = Midarel.CmUnitType.SHRME Then
                If connectSettings.Any(Function(c) c.IsConnected(outdoor.No)) Then
                    max = SHRME_WiringSystemIndoorMax
                End If
            End If
            If CalculateIndoorCount(outdoor) + additionalIndoorCount <= max Then Return Midarel.St.Result.Pass

            Return Midarel.St.Result.Fail(max)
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
