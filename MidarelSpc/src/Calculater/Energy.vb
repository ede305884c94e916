Imports Midarel.Spc.Entity

Namespace Calculater
    ''' <summary>
    ''' Seasonal power consumption of one model for a pattern, from the hourly temperature table:
    ''' every whole degree is weighted by its hours. NewSummary uses the current version of the
    ''' model, OldSummary the previous one; each is worked out once, when first read.
    ''' </summary>
    Public Class Energy
        Private _pattern As PatternEntity
        Private _parameter As Parameter
        Private _model As ModelEntity
        Private _table As DataTable
        Private _newSummary As Summary
        Private _oldSummary As Summary

        Public ReadOnly Property NewSummary() As Summary
            Get
                If _newSummary Is Nothing Then
                    _model.Frequency = _pattern.Frequency
                    _newSummary = Calculate(_model.NewCool, _model.NewHeat)
                End If
                Return _newSummary
            End Get
        End Property

        Public ReadOnly Property OldSummary() As Summary
            Get
                If _oldSummary Is Nothing Then
                    _model.Frequency = _pattern.Frequency
                    _oldSummary = Calculate(_model.OldCool, _model.OldHeat)
                End If
                Return _oldSummary
            End Get
        End Property

        Public Sub New(ByVal pattern As PatternEntity, ByVal parameter As Parameter, ByVal model As ModelEntity, ByVal table As DataTable)
            _pattern = pattern
            _parameter = parameter
            _model = model
            _table = table
        End Sub

        Private Function Calculate(ByVal cool As ModelAbilityEntity, ByVal heat As ModelAbilityEntity) As Summary
            Dim result As New Summary
            Dim ratio As Double = GetRatio()
            Dim load As New Load(heat.NormalCapacity * ratio, cool.NormalCapacity * ratio)

            ' Heating from the open bin at -20 up to the open bin at 17 (see HeatOperation.HeatHour).
            Dim condition As New HeatCondition(New TemperatureEntity(_pattern.HeatTemperatureStart, _pattern.HeatTemperatureOutside), load, New HeatPerformance(heat))
            For celsius As Integer = -20 To 17
                Dim operation As New HeatOperation(celsius, condition, _table)
                Dim hour As Double = operation.HeatHour
                If hour = 0 Then Continue For
                result.HeatHour += hour
                result.TwoRoomHeatPower += operation.TwoRoom.HeatPower
            Next

            ' Cooling above the start temperature, up to the open bin at 40.
            Dim temperature As New TemperatureEntity(_pattern.CoolTemperatureStart, _pattern.CoolTemperatureOutside)
            For celsius As Integer = temperature.Start + 1 To 40
                Dim summer As New CoolOperation(celsius, temperature, load, cool, _table, "CoolDBT")
                Dim hour As Double = summer.CoolHour
                If hour <> 0 Then
                    result.CoolHour += hour
                    result.TwoRoomCoolPower += summer.CoolPower
                End If
                Dim other As New CoolOperation(celsius, temperature, load, cool, _table, "OtherDBT")
                hour = other.CoolHour
                If hour <> 0 Then
                    result.OtherHour += hour
                    result.TwoRoomOtherPower += other.CoolPower
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' Ratio of the pattern's item; 1 (the rated capacity) when no coefficient has that No.
        ''' </summary>
        Private Function GetRatio() As Double
            For Each coefficient As CoefficientEntity In _parameter.Constant.Coefficients
                If coefficient.No = _pattern.Item Then Return coefficient.Ratio
            Next
            Return 1
        End Function
    End Class
End Namespace
