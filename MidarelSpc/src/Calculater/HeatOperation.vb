' Estimates heating energy for one whole-degree outdoor temperature bin. HeatOperation counts the
' hours in a weather DataTable that belong to the bin and hands that count, the bin temperature
' and the HeatCondition to a room-specific calculator. HeatOperationOneRoom places the bin on the
' one-room load line, compares that load with interpolated capacities, picks a COP from the
' balance points of HeatConditionOneRoom, and scales the resulting power by the hours.
Namespace Calculater
    Public Class HeatOperation
        ''' <summary>
        ''' _table must contain a HeatDBT column, because HeatHour filters on it with
        ''' DataTable.Select expressions.
        ''' </summary>
        Dim _celsius As Integer
        Dim _condition As HeatCondition
        Dim _table As DataTable

        Public ReadOnly Property HeatHour As Double
            Get
                ' The Start test runs first, so bins at or above the zero-load temperature get no
                ' hours even when the table has rows there. Every bin at -20 or below counts all
                ' rows in the open range (-99, -19), and every bin at 17 or above counts all rows
                ' in (16, 99). Other bins count exact matches. Example: celsius = -25 and celsius
                ' = -20 return the same count.
                If Me._celsius >= Me._condition.Temperature.Start Then
                    Return 0
                ElseIf Me._celsius <= -20 Then
                    Return Me._table.Select(String.Format("(HeatDBT < -19 AND HeatDBT > -99)")).Length
                ElseIf Me._celsius >= 17 Then
                    Return Me._table.Select(String.Format("(HeatDBT > 16 AND HeatDBT < 99)")).Length
                Else
                    Return Me._table.Select(String.Format("HeatDBT = {0}", Me._celsius)).Length
                End If
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new calculator and re-runs the HeatHour query.
        ''' </summary>
        Public ReadOnly Property OneRoom As HeatOperationOneRoom
            Get
                Return New HeatOperationOneRoom(Me._celsius, Me._condition, Me.HeatHour)
            End Get
        End Property

        Public ReadOnly Property TwoRoom As HeatOperationTwoRoom
            Get
                Return New HeatOperationTwoRoom(Me._celsius, Me._condition, Me.HeatHour)
            End Get
        End Property

        Public Sub New(ByVal celsius As Integer, ByVal condition As HeatCondition, ByVal table As DataTable)
            Me._celsius = celsius
            Me._condition = condition
            Me._table = table
        End Sub
    End Class

    ''' <summary>
    ''' One-room energy for one bin. The load at _celsius is compared in turn with the interlevel,
    ''' normal and maximum capacities, which decides how consumption is charged.
    ''' </summary>
    Public Class HeatOperationOneRoom
        Dim _celsius As Integer
        Dim _condition As HeatCondition
        Dim _heatHour As Double

        Private ReadOnly Property B16 As Double
            Get
                Return Me._condition.Performance.OneRoom.NormalCapacity
            End Get
        End Property

        Private ReadOnly Property B19 As Double
            Get
                Return Me._condition.Performance.OneRoom.LowerCapacity
            End Get
        End Property

        Private ReadOnly Property B20 As Double
            Get
                Return Me._condition.Performance.OneRoom.InterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property B23 As Double
            Get
                Return Me._condition.Performance.OneRoom.LowerInterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property D16 As Double
            Get
                Return Me._condition.Performance.OneRoom.NormalConsumption
            End Get
        End Property

        Private ReadOnly Property D20 As Double
            Get
                Return Me._condition.Performance.OneRoom.InterlevelConsumption
            End Get
        End Property

        Private ReadOnly Property D23 As Double
            Get
                Return Me._condition.Performance.OneRoom.LowerInterlevelConsumption
            End Get
        End Property

        ''' <summary>
        ''' K19–K23 and Q19–Q23 are the temperatures and COPs of the NorTf, NorTa, NorTd, NorTb and
        ''' selected points of HeatConditionOneRoom.
        ''' </summary>
        Private ReadOnly Property K19 As Double
            Get
                Return Me._condition.OneRoom.NorTfCelsius
            End Get
        End Property

        Private ReadOnly Property K20 As Double
            Get
                Return Me._condition.OneRoom.NorTaCelsius
            End Get
        End Property

        Private ReadOnly Property K21 As Double
            Get
                Return Me._condition.OneRoom.NorTdCelsius
            End Get
        End Property

        Private ReadOnly Property K22 As Double
            Get
                Return Me._condition.OneRoom.NorTbCelsius
            End Get
        End Property

        Private ReadOnly Property K23 As Double
            Get
                Return Me._condition.OneRoom.Celsius
            End Get
        End Property

        Private ReadOnly Property K27 As Double
            Get
                Return Me._condition.Temperature.Start
            End Get
        End Property

        Private ReadOnly Property K28 As Double
            Get
                Return Me._condition.Temperature.Outside
            End Get
        End Property

        Private ReadOnly Property K30 As Double
            Get
                Return Me._condition.Load.HeatLoadOneRoom
            End Get
        End Property

        Private ReadOnly Property Q19 As Double
            Get
                Return Me._condition.OneRoom.NorTfCop
            End Get
        End Property

        Private ReadOnly Property Q20 As Double
            Get
                Return Me._condition.OneRoom.NorTaCop
            End Get
        End Property

        Private ReadOnly Property Q21 As Double
            Get
                Return Me._condition.OneRoom.NorTdCop
            End Get
        End Property

        Private ReadOnly Property Q22 As Double
            Get
                Return Me._condition.OneRoom.NorTbCop
            End Get
        End Property

        Private ReadOnly Property Q23 As Double
            Get
                Return Me._condition.OneRoom.Cop
            End Get
        End Property

        Public ReadOnly Property Bl As Double
            Get
                ' Uses the same load line as HeatConditionOneRoom. Example: K30 = 4, K27 = 17, K28
                ' = -3 and celsius = 7 give 4 × 10 / 20 × 1000 = 2000.
                Return If(Me._celsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me._celsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        Public ReadOnly Property InterlevelCapacity As Double
            Get
                ' Interpolates from B23 at -8.5 °C to B20 at 7 °C and scales by 1000;
                ' NormalCapacity does the same from B19 to B16.
                Return (Me.B23 + (Me.B20 - Me.B23) / 15.5 * (Me._celsius - -8.5F)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property NormalCapacity As Double
            Get
                Return (Me.B19 + (Me.B16 - Me.B19) / 15.5 * (Me._celsius - -8.5F)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property MaximumCapacity As Double
            Get
                Return Me.NormalCapacity
            End Get
        End Property

        Public ReadOnly Property XInterlevel As Double
            Get
                ' Fraction of the capacity the load uses, capped at 1 once the load reaches it.
                ' Example: Bl = 2000 and capacity 2500 give 0.8.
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
                ' The part-load factor applies only when the interlevel capacity exceeds 55 % of
                ' the normal capacity and the load is below it. Example: XInterlevel = 0.6 gives 1
                ' − 0.25 × 0.4 = 0.9.
                Return If(Me.B20 > Me.B16 * 0.55, If(XInterlevel < 1, 1 - 0.25 * (1 - Me.XInterlevel), 1), 1)
            End Get
        End Property

        Public ReadOnly Property HeaterCapacity As Double
            Get
                Return If(Me.Bl > Me.MaximumCapacity, Me.Bl - Me.MaximumCapacity, 0)
            End Get
        End Property

        Public ReadOnly Property InterlevelConsumption As Double
            Get
                Return Me.D23 + (Me.D20 - Me.D23) / 15.5 * (Me._celsius - -8.5F)
            End Get
        End Property

        Public ReadOnly Property NormalConsumption As Double
            Get
                ' Linear in the bin temperature and equal to D16 at 7 °C.
                Return 0.012838710099458694 * Me.D16 * (Me._celsius - 7) + Me.D16
            End Get
        End Property

        Public ReadOnly Property MaximumConsumption As Double
            Get
                Return Me.NormalConsumption
            End Get
        End Property

        Public ReadOnly Property InterlevelCop As Double
            Get
                Return Me.InterlevelCapacity / Me.InterlevelConsumption
            End Get
        End Property

        Public ReadOnly Property NormalCop As Double
            Get
                Return Me.NormalCapacity / Me.NormalConsumption
            End Get
        End Property

        Public ReadOnly Property MaximumCop As Double
            Get
                Return Me.MaximumCapacity / Me.MaximumConsumption
            End Get
        End Property

        Public ReadOnly Property OperationPointCop As Double
            Get
                ' Picks the COP by temperature band. At or above K23 it runs from Q23 to Q22 at
                ' the zero-load end; in [K20, K21) from Q20 to Q21; in [K19, K20) from Q19 to Q20;
                ' otherwise it uses MaximumCop. Example: K23 = -1, K22 = 17, Q23 = 2.5, Q22 = 4.3
                ' and celsius = 8 give 2.5 + 1.8 × 9 / 18 = 3.4.
                Return If(
                    Me._celsius >= Me.K23, Me.Q23 + (Me.Q22 - Me.Q23) * (Me._celsius - Me.K23) / (Me.K22 - Me.K23),
                    If(
                        Me._celsius >= Me.K20 And Me._celsius < Me.K21, Me.Q20 + (Me.Q21 - Me.Q20) * (Me._celsius - Me.K20) / (Me.K21 - Me.K20),
                        If(Me._celsius >= Me.K19 And Me._celsius < Me.K20, Me.Q19 + (Me.Q20 - Me.Q19) * (Me._celsius - Me.K19) / (Me.K20 - Me.K19), Me.MaximumCop)
                    )
                )
            End Get
        End Property

        Public ReadOnly Property LowConsumption As Double
            Get
                ' Each band returns zero outside its own condition. The low band also divides by
                ' the part-load factor, and the balance band charges the full MaximumConsumption.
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
                ' With positive capacities, a zero load makes every X ratio 0, so every band and
                ' this sum are zero.
                Return Me.LowConsumption + Me.MiddleConsumption + Me.HighConsumption + Me.BalanceConsumption
            End Get
        End Property

        Public ReadOnly Property HeatPower As Double
            Get
                ' Power times hours divided by 1000. Example: 800 × 120 / 1000 = 96. HeatLoad and
                ' HeaterPower scale the load and the heater shortfall the same way.
                Return Me.GeneratingConsumption * Me._heatHour / 1000
            End Get
        End Property

        Public ReadOnly Property HeatLoad As Double
            Get
                Return Me._heatHour * Me.Bl / 1000
            End Get
        End Property

        Public ReadOnly Property HeaterPower As Double
            Get
                Return Me.HeaterCapacity * Me._heatHour / 1000
            End Get
        End Property

        Public Sub New(ByVal celsius As Integer, ByVal condition As HeatCondition, ByVal heatHour As Double)
            Me._celsius = celsius
            Me._condition = condition
            Me._heatHour = heatHour
        End Sub
    End Class
End Namespace
