Namespace Calculater
    ''' <summary>
    ''' Two-room counterpart of HeatOperationOneRoom: the same rules on the two-room rated points,
    ''' balance points and load (HeatLoadTwoRoom), so the range from NorTf to NorTa takes part here.
    ''' </summary>
    Public Class HeatOperationTwoRoom
        Dim _celsius As Integer
        Dim _condition As HeatCondition
        ''' <summary>
        ''' Hours spent at _celsius, supplied by the caller; only HeatPower uses it, turning a rate
        ''' in W into kWh.
        ''' </summary>
        Dim _heatHour As Double

        Private ReadOnly Property B8 As Double
            Get
                ' HeatPerformance.TwoRoom returns the same HeatRoomPerformance as OneRoom, so
                ' these rated points match the one-room case; only the balance points and load
                ' differ.
                Return Me._condition.Performance.TwoRoom.NormalCapacity
            End Get
        End Property

        Private ReadOnly Property B11 As Double
            Get
                Return Me._condition.Performance.TwoRoom.LowerCapacity
            End Get
        End Property

        Private ReadOnly Property B12 As Double
            Get
                Return Me._condition.Performance.TwoRoom.InterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property B15 As Double
            Get
                ' LowerInterlevelCapacity is the interlevel capacity at 7 scaled by LowerCapacity
                ' over NormalCapacity.
                Return Me._condition.Performance.TwoRoom.LowerInterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property D8 As Double
            Get
                Return Me._condition.Performance.TwoRoom.NormalConsumption
            End Get
        End Property

        Private ReadOnly Property J19 As Double
            Get
                Return Me._condition.TwoRoom.NorTfCelsius
            End Get
        End Property

        Private ReadOnly Property J20 As Double
            Get
                Return Me._condition.TwoRoom.NorTaCelsius
            End Get
        End Property

        Private ReadOnly Property J21 As Double
            Get
                Return Me._condition.TwoRoom.NorTdCelsius
            End Get
        End Property

        Private ReadOnly Property J22 As Double
            Get
                Return Me._condition.TwoRoom.NorTbCelsius
            End Get
        End Property

        Private ReadOnly Property J23 As Double
            Get
                Return Me._condition.TwoRoom.Celsius
            End Get
        End Property

        Private ReadOnly Property J27 As Double
            Get
                Return Me._condition.Temperature.Start
            End Get
        End Property

        Private ReadOnly Property J28 As Double
            Get
                Return Me._condition.Temperature.Outside
            End Get
        End Property

        Private ReadOnly Property J30 As Double
            Get
                Return Me._condition.Load.HeatLoadTwoRoom
            End Get
        End Property

        Private ReadOnly Property P19 As Double
            Get
                Return Me._condition.TwoRoom.NorTfCop
            End Get
        End Property

        Private ReadOnly Property P20 As Double
            Get
                Return Me._condition.TwoRoom.NorTaCop
            End Get
        End Property

        Private ReadOnly Property P21 As Double
            Get
                Return Me._condition.TwoRoom.NorTdCop
            End Get
        End Property

        Private ReadOnly Property P22 As Double
            Get
                Return Me._condition.TwoRoom.NorTbCop
            End Get
        End Property

        Private ReadOnly Property P23 As Double
            Get
                Return Me._condition.TwoRoom.Cop
            End Get
        End Property

        Public ReadOnly Property Bl As Double
            Get
                ' Load in W: zero at or above J27, rising linearly to J30 kW at J28. With J27 =
                ' 17, J28 = -2 and J30 = 5, 7 degrees gives 5 × 10 / 19 × 1000 ≈ 2632.
                Return If(Me._celsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me._celsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property InterlevelCapacity As Double
            Get
                ' Straight line through B15 at -8.5 and B12 at 7, which are 15.5 apart, converted
                ' from kW to W. With B15 = 2 and B12 = 3.55 the slope is 0.1 per degree, so 2
                ' degrees gives 3050.
                Return (Me.B15 + (Me.B12 - Me.B15) / 15.5 * (Me._celsius - -8.5F)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property NormalCapacity As Double
            Get
                ' Same line through B11 at -8.5 and B8 at 7.
                Return (Me.B11 + (Me.B8 - Me.B11) / 15.5 * (Me._celsius - -8.5F)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property MaximumCapacity As Double
            Get
                ' Equal to NormalCapacity, so XMaximum always equals XNormal and HighConsumption
                ' is always 0; a load at or above NormalCapacity falls to BalanceConsumption.
                Return Me.NormalCapacity
            End Get
        End Property

        Public ReadOnly Property XInterlevel As Double
            Get
                ' Part of the interlevel capacity that the load uses, capped at 1.
                Return If(Me.Bl < Me.InterlevelCapacity, Me.Bl / Me.InterlevelCapacity, 1)
            End Get
        End Property

        Public ReadOnly Property XNormal As Double
            Get
                Return If(Me.Bl < Me.NormalCapacity, Me.Bl / Me.NormalCapacity, 1)
            End Get
        End Property

        Public ReadOnly Property XMaximum As Double
            Get
                Return If(Me.Bl < Me.MaximumCapacity, Me.Bl / Me.MaximumCapacity, 1)
            End Get
        End Property

        Public ReadOnly Property Plf As Double
            Get
                ' The cycling factor applies only when B12 exceeds 55 percent of B8, both rated at
                ' 7 and not at _celsius; XInterlevel 0.6 gives 1 - 0.25 × 0.4 = 0.9.
                Return If(Me.B12 > Me.B8 * 0.55, If(XInterlevel < 1, 1 - 0.25 * (1 - Me.XInterlevel), 1), 1)
            End Get
        End Property

        Public ReadOnly Property NormalConsumption As Double
            Get
                ' Equals D8 at 7 and moves by the constant fraction of D8 per degree, falling
                ' below 7; at -3 it is about 0.872 × D8.
                Return 0.012838710099458694 * Me.D8 * (Me._celsius - 7) + Me.D8
            End Get
        End Property

        Public ReadOnly Property MaximumConsumption As Double
            Get
                Return Me.NormalConsumption
            End Get
        End Property

        Public ReadOnly Property MaximumCop As Double
            Get
                Return Me.MaximumCapacity / Me.MaximumConsumption
            End Get
        End Property

        Public ReadOnly Property OperationPointCop As Double
            Get
                ' Checked in order: at or above J23 the COP runs on the line from P23 at J23
                ' toward P22 at J22; from J20 up to J21 between P20 and P21; from J19 up to J20
                ' between P19 and P20. A temperature matching none of these uses MaximumCop.
                Return If(
                    Me._celsius >= Me.J23, Me.P23 + (Me.P22 - Me.P23) * (Me._celsius - Me.J23) / (Me.J22 - Me.J23),
                    If(
                        Me._celsius >= Me.J20 And Me._celsius < Me.J21, Me.P20 + (Me.P21 - Me.P20) * (Me._celsius - Me.J20) / (Me.J21 - Me.J20),
                        If(Me._celsius >= Me.J19 And Me._celsius < Me.J20, Me.P19 + (Me.P20 - Me.P19) * (Me._celsius - Me.J19) / (Me.J20 - Me.J19), Me.MaximumCop)
                    )
                )
            End Get
        End Property

        Public ReadOnly Property LowConsumption As Double
            Get
                ' With positive capacities and InterlevelCapacity not above NormalCapacity, at
                ' most one of the four bands is nonzero; a zero load gives XInterlevel 0 and so no
                ' consumption.
                Return If(XInterlevel > 0 And XInterlevel < 1, Me.Bl / OperationPointCop / Me.Plf, 0)
            End Get
        End Property

        Public ReadOnly Property MiddleConsumption As Double
            Get
                Return If(XInterlevel = 1 And XNormal < 1, Me.Bl / Me.OperationPointCop, 0)
            End Get
        End Property

        Public ReadOnly Property HighConsumption As Double
            Get
                Return If(XNormal = 1 And XMaximum < 1, Me.Bl / Me.OperationPointCop, 0)
            End Get
        End Property

        Public ReadOnly Property BalanceConsumption As Double
            Get
                Return If(XMaximum = 1, Me.MaximumConsumption, 0)
            End Get
        End Property

        Public ReadOnly Property GeneratingConsumption As Double
            Get
                Return Me.LowConsumption + Me.MiddleConsumption + Me.HighConsumption + Me.BalanceConsumption
            End Get
        End Property

        Public ReadOnly Property HeatPower As Double
            Get
                ' W times hours over 1000 gives kWh; 1500 W over 20 hours is 30.
                Return Me.GeneratingConsumption * Me._heatHour / 1000
            End Get
        End Property

        Public Sub New(ByVal celsius As Integer, ByVal condition As HeatCondition, ByVal heatHour As Double)
            ' Nothing is computed here; every property read works afresh from the condition, so
            ' each result reflects the condition's values at the time of reading.
            Me._celsius = celsius
            Me._condition = condition
            Me._heatHour = heatHour
        End Sub
    End Class
End Namespace
