Namespace Connects.Rules
    ''' <summary>
    ''' 室外機の設定が温度の下限条件を満たすかを判定します。
    ''' </summary>
    Public Interface TemperatureDownRule
        ''' <summary>
        ''' Takes a single outdoor setting; what counts as a match is left to each implementation.
        ''' </summary>
        Function IsMatch(ByVal outdoor As Midarel.Entity.OutdoorSetting) As Boolean
    End Interface
End Namespace
