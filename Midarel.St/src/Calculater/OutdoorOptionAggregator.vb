' Walks every outdoor unit setting and builds its details. It adds each unit's T-shape count and
' additional refrigerant to a single OutdoorAggregateResult builder, then builds the result once.
Namespace Calculater
    ''' <summary>
    ''' 室外ユニットの情報を集計します。
    ''' </summary>
    Public Class OutdoorOptionAggregator
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 全室外ユニットの Tシェイプの数と追加冷媒量を集計します。
        ''' </summary>
        ''' <returns>集計結果です。</returns>
        Public Function Aggregate() As OutdoorAggregateResult
            Dim result As New OutdoorAggregateResult.Builder()

            For Each setting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                Dim detail As New Midarel.St.Entity.OutdoorDetails(setting, _settings, _equipment)

                Dim combinationCount As Integer = detail.Combination.Count
                ' A combination of n units needs n − 1 T-shapes, so 3 units add 2; an empty
                ' combination is skipped so that it does not subtract one.
                If combinationCount <> 0 Then
                    result.TShapeCount += combinationCount - 1
                End If

                result.AdditionalRefrigerant += detail.AdditionalRefrigerant
            Next

            Return result.Build()
        End Function

    End Class
End Namespace
