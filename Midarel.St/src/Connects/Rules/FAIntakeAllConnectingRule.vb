' Decides whether adding an outdoor-air intake indoor unit to an outdoor in fresh-air ventilation
' mode should raise a warning. IsWarned counts the indoors in the zone settings that belong to
' this outdoor, both in total and of intake type. It warns only when no intake unit is connected
' yet, meaning the first one is being added. Outdoors in any other mode never warn.
Imports Midarel.Entity

Namespace Connects.Rules
    Public Class FAIntakeAllConnectingRule

        Private ReadOnly _settings As Settings

        Public Sub New(settings As Settings)
            _settings = settings
        End Sub

        ''' <summary>
        ''' 外気処理モデルを追加する場合、警告すべきか
        ''' </summary>
        ''' <param name="outdoor"></param>
        ''' <param name="addIndoor"></param>
        ''' <returns></returns>
        Public Function IsWarned(outdoor As OutdoorSetting, addIndoor As IndoorSetting) As Boolean
            If outdoor.IndoorSelectionMode <> IndoorSelectionMode.VentilateByFresh Then
                Return False
            End If

            ' This check runs after the mode test, so non-intake units are rejected only for
            ' fresh-air outdoors.
            If Not addIndoor.ModelType = ModelTypes.IntakeFacility Then
                Throw New ArgumentException("外気処理モデル以外が追加されようとしています。", "addIndoor")
            End If

            Dim allCount = CalculateIndoorCount(outdoor)

            Dim intakeCount = CalculateIndoorCount(outdoor, ModelTypes.IntakeFacility)

            ' In this mode every connected indoor must be an intake unit. Any other model means
            ' the settings are inconsistent, and the method throws.
            If allCount <> intakeCount Then
                Throw New InvalidOperationException("ALL外調モードの室内機に外気処理以外の室内機が接続されています。")
            End If

            Return intakeCount = 0
        End Function

        ''' <summary>
        ''' Indoors are matched to the outdoor by OutdoorUnitNo. Omitting modelType leaves it at the
        ''' enum's zero value, which the CInt test treats as no filter. A ModelTypes member equal to
        ''' zero therefore cannot be counted on its own.
        ''' </summary>
        Private Function CalculateIndoorCount(outdoor As OutdoorSetting, Optional modelType As ModelTypes = Nothing) As Integer
            Return _settings.ZoneSetting.GetIndoorList() _
                            .Where(Function(indoor) indoor.OutdoorUnitNo = outdoor.No) _
                            .Where(Function(indoor) CInt(modelType) = 0 OrElse indoor.ModelType = modelType) _
                            .Count()
        End Function


    End Class
End Namespace
