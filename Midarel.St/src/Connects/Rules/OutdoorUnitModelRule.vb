' Flags an outdoor unit that has an old single-port connection limit while any FS unit drawn on it
' is not a new model, and returns that limit as the failure value.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Extensions

Namespace Connects.Rules
    ''' <summary>
    ''' 昔の機種であるか調べます。
    ''' </summary>
    Public Class OutdoorUnitModelRule
        Private ReadOnly _settings As Midarel.Entity.Settings

        Public Sub New(ByVal settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub

        ''' <summary>
        ''' 昔の機種であるか調べます。
        ''' </summary>
        ''' <param name="outdoor">調べたいOutdoor.</param>
        Public Function Result(ByVal outdoor As OutdoorDetails) As Result(Of Unit, Double)
            Dim manager = New AllowableManager()

            ' If no limit exists for the unit type and horsepower, the result passes. Otherwise it
            ' fails with the limit only when such an FS unit is found.
            Return manager.GetOldSinglePortConnectingLimit(outdoor.UnitType, outdoor.HorsePower) _
                .Match(Function(value) _
                           If(Me._settings.FSUnitSettings.Any(Function(fs) fs.DrawOutdoorUnitNo = outdoor.No AndAlso Not fs.IsNewModel()), _
                              Midarel.St.Result.NewFail(Of Unit, Double)(value), _
                              Midarel.St.Result.NewPass(Of Unit, Double)()), _
                      Function() Midarel.St.Result.NewPass(Of Unit, Double)())
        End Function
    End Class
End Namespace
