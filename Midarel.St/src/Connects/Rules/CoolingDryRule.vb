' Tells whether the value db is above the upper end of the indoor cooling-dry range for a model
' type. The range comes from temperature defaults built from the current settings, which are read
' fresh on each call.
Imports Midarel.ModelTypes
Imports Midarel.Entity
Imports Midarel.St.Connects.Connectors
Imports Midarel.St.Manager
Imports Midarel.St.Extensions

Namespace Connects.Rules

    ''' <summary>
    ''' 冷房除湿制御から連動制限の評価を行います。
    ''' </summary>
    Public Class CoolingDryRule
        Private ReadOnly _settings As Settings
        Public Sub New(settings As Midarel.Entity.Settings)
            Me._settings = settings
        End Sub
        ''' <summary>
        ''' 干渉しているかを取得します。他の能力で適用されている設定が上書きされることはありません。戻り値が True のとき範囲外です。
        ''' </summary>
        Public Function IsOver(db As Double, modelType As ModelTypes) As Boolean
            Dim tempManager As New TemperatureDefaultsManager
            Dim temperature = tempManager.GetDefault(TemperatureSourceCondition.Create(_settings))
            Dim range = temperature.GetIndoorCoolingDryRange(modelType)

            ' Only the maximum is tested. A value equal to it is in range, and values below the
            ' minimum also return False.
            Return range.Maximum < db
        End Function
    End Class

End Namespace
