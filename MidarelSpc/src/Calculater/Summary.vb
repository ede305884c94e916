Namespace Calculater
    ''' <summary>
    ''' Seasonal totals of one model: operating hours, and consumption in kWh for cooling in summer,
    ''' cooling in the rest of the cooling season (Other) and heating.
    ''' </summary>
    Public Class Summary
        Public Property CoolHour As Double
        Public Property OtherHour As Double
        Public Property HeatHour As Double
        Public Property TwoRoomCoolPower As Double
        Public Property TwoRoomOtherPower As Double
        Public Property TwoRoomHeatPower As Double
    End Class
End Namespace
