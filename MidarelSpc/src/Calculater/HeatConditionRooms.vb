' Finds, for the one-room and two-room heating cases, the outdoor temperatures where a straight
' heating-load line meets straight capacity lines drawn through rated test points. It then reports
' load, capacity, consumption and COP at each point. Each class keeps the temperature, load and
' performance references passed to its constructor and computes every value on demand in its
' getters, so nothing is cached and each read recomputes from the objects currently held. The
' short private properties each read one input, the public Def* and Nor* groups combine them, and
' Celsius, Bl, Capacity, Consumption and Cop pick one point for callers such as
' HeatOperationOneRoom.
Namespace Calculater
    ''' <summary>
    ''' 一室二运行参数
    ''' </summary>
    Public Class HeatConditionOneRoom
        ''' <summary>
        ''' HeatCondition passes these same three references to both room classes; they are set only
        ''' in the constructor and read by every getter below.
        ''' </summary>
        Dim _temperature As Entity.TemperatureEntity
        Dim _load As Load
        Dim _performance As HeatPerformance

        ''' <summary>
        ''' One-room capacity inputs. B19 and B23 serve as the values at -8.5 °C. B18 and B22 sit on
        ''' 10.5-degree spans up to 2 °C, and B16, B17, B20 and B21 sit on 15.5-degree spans up to 7
        ''' °C, as the interpolations below show. These values are in the same unit as the load K30,
        ''' and capacity results are multiplied by 1000.
        ''' </summary>
        Private ReadOnly Property B16 As Double
            Get
                Return Me._performance.OneRoom.NormalCapacity
            End Get
        End Property

        Private ReadOnly Property B17 As Double
            Get
                Return Me._performance.OneRoom.Normal2cCapacity
            End Get
        End Property

        Private ReadOnly Property B18 As Double
            Get
                Return Me._performance.OneRoom.Normal2cCapabilityCapacity
            End Get
        End Property

        Private ReadOnly Property B19 As Double
            Get
                Return Me._performance.OneRoom.LowerCapacity
            End Get
        End Property

        Private ReadOnly Property B20 As Double
            Get
                Return Me._performance.OneRoom.InterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property B21 As Double
            Get
                Return Me._performance.OneRoom.Interlevel2cCapacity
            End Get
        End Property

        Private ReadOnly Property B22 As Double
            Get
                Return Me._performance.OneRoom.Interlevel2cCapabilityCapacity
            End Get
        End Property

        Private ReadOnly Property B23 As Double
            Get
                Return Me._performance.OneRoom.LowerInterlevelCapacity
            End Get
        End Property

        ''' <summary>
        ''' Consumption inputs paired with the B rows. They enter the interpolations as stored,
        ''' without the factor of 1000, so each COP divides the scaled capacity by this unscaled
        ''' consumption.
        ''' </summary>
        Private ReadOnly Property D16 As Double
            Get
                Return Me._performance.OneRoom.NormalConsumption
            End Get
        End Property

        Private ReadOnly Property D17 As Double
            Get
                Return Me._performance.OneRoom.Normal2cConsumption
            End Get
        End Property

        Private ReadOnly Property D18 As Double
            Get
                Return Me._performance.OneRoom.Normal2cCapabilityConsumption
            End Get
        End Property

        Private ReadOnly Property D19 As Double
            Get
                Return Me._performance.OneRoom.LowerConsumption
            End Get
        End Property

        Private ReadOnly Property D20 As Double
            Get
                Return Me._performance.OneRoom.InterlevelConsumption
            End Get
        End Property

        Private ReadOnly Property D22 As Double
            Get
                Return Me._performance.OneRoom.Interlevel2cCapabilityConsumption
            End Get
        End Property

        Private ReadOnly Property D23 As Double
            Get
                Return Me._performance.OneRoom.LowerInterlevelConsumption
            End Get
        End Property

        Private ReadOnly Property J27 As Double
            Get
                Return Me._temperature.Start
            End Get
        End Property

        Private ReadOnly Property J28 As Double
            Get
                Return Me._temperature.Outside
            End Get
        End Property

        Private ReadOnly Property J30 As Double
            Get
                Return Me._load.HeatLoadTwoRoom
            End Get
        End Property

        ''' <summary>
        ''' K27 is the temperature at which the one-room load line reaches zero. K28 is the
        ''' temperature at which it reaches the full load K30, as the Bl formulas give 0 at K27 and
        ''' K30 at K28.
        ''' </summary>
        Private ReadOnly Property K27 As Double
            Get
                Return Me._temperature.Start
            End Get
        End Property

        Private ReadOnly Property K28 As Double
            Get
                Return Me._temperature.Outside
            End Get
        End Property

        Private ReadOnly Property K30 As Double
            Get
                Return Me._load.HeatLoadOneRoom
            End Get
        End Property

        ''' <summary>
        ''' In the one-room case the DefTf point reuses the DefTg temperature, capacity and
        ''' consumption unchanged, so DefTfBl comes out equal to DefTgBl.
        ''' </summary>
        Public ReadOnly Property DefTfCelsius As Double
            Get
                Return Me.DefTgCelsius
            End Get
        End Property

        ''' <summary>
        ''' Load at the point, in the capacity scale: zero at or above K27, otherwise K30·(K27 −
        ''' t)/(K27 − K28)·1000. Example: K30 = 4, K27 = 17, K28 = -3 and t = -2 give 4 × 19 / 20 ×
        ''' 1000 = 3800. If K27 equals K28, Double division yields Infinity or NaN instead of
        ''' throwing.
        ''' </summary>
        Public ReadOnly Property DefTfBl As Double
            Get
                Return If(Me.DefTfCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.DefTfCelsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        Public ReadOnly Property DefTfCapacity As Double
            Get
                Return Me.DefTgCapacity
            End Get
        End Property

        Public ReadOnly Property DefTfConsumption As Double
            Get
                Return Me.DefTgConsumption
            End Get
        End Property

        ''' <summary>
        ''' A zero consumption makes this and every other COP Infinity or NaN rather than an
        ''' exception.
        ''' </summary>
        Public ReadOnly Property DefTfCop As Double
            Get
                Return Me.DefTfCapacity / Me.DefTfConsumption
            End Get
        End Property

        ''' <summary>
        ''' Balance temperature where the load line meets the capacity line B19 + s·(t + 8.5), with
        ''' s = (B18 − B19)/10.5, the line from -8.5 °C to 2 °C. Solving gives (K30·K27/(K27 − K28)
        ''' − 8.5·s − B19)/(s + K30/(K27 − K28)). Example: K30 = 4, K27 = 17, K28 = -3, B18 = 4.2
        ''' and B19 = 3.15 give s = 0.1 and (3.4 − 0.85 − 3.15)/0.3 = -2 °C. The result is not
        ''' clamped to any range.
        ''' </summary>
        Public ReadOnly Property DefTgCelsius As Double
            Get
                Return (Me.K30 * Me.K27 / (Me.K27 - Me.K28) - 8.5 * (Me.B18 - Me.B19) / (20 - 9.5) - Me.B19) / ((Me.B18 - Me.B19) / (20 - 9.5) + Me.K30 / (Me.K27 - Me.K28))
            End Get
        End Property

        ''' <summary>
        ''' A balance temperature at or above K27 gets zero load here, even though the capacity
        ''' getters still evaluate their lines there.
        ''' </summary>
        Public ReadOnly Property DefTgBl As Double
            Get
                Return If(Me.DefTgCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.DefTgCelsius) / (Me.K27 - Me.K28) * 1000.0#)
            End Get
        End Property

        ''' <summary>
        ''' Capacity on the same B19–B18 line at the balance temperature, scaled by 1000. With the
        ''' example above it is (3.15 + 1.05 × 6.5 / 10.5) × 1000 = 3800, matching DefTgBl because
        ''' both lines meet there.
        ''' </summary>
        Public ReadOnly Property DefTgCapacity As Double
            Get
                Return (Me.B19 + (Me.B18 - Me.B19) * (Me.DefTgCelsius + 8.5) / 10.5) * 1000.0#
            End Get
        End Property

        ''' <summary>
        ''' Consumption on the matching D19–D18 line over the same 10.5-degree span. Subtracting
        ''' -8.5 is the same as adding 8.5, the offset the capacity uses.
        ''' </summary>
        Public ReadOnly Property DefTgConsumption As Double
            Get
                Return Me.D19 + (Me.D18 - Me.D19) / (20 - 9.5) * (Me.DefTgCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTgCop As Double
            Get
                Return Me.DefTgCapacity / Me.DefTgConsumption
            End Get
        End Property

        ''' <summary>
        ''' Same balance solution as DefTgCelsius, but on the B23–B22 line, again spanning -8.5 °C
        ''' to 2 °C. This temperature decides which point Celsius and the related selectors return.
        ''' </summary>
        Public ReadOnly Property DefTeCelsius As Double
            Get
                Return (Me.K30 * Me.K27 / (Me.K27 - Me.K28) - 8.5 * (Me.B22 - Me.B23) / 10.5 - Me.B23) / ((Me.B22 - Me.B23) / 10.5 + Me.K30 / (Me.K27 - Me.K28))
            End Get
        End Property

        Public ReadOnly Property DefTeBl As Double
            Get
                Return If(Me.DefTeCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.DefTeCelsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        ''' <summary>
        ''' Capacity and consumption at DefTe use the B23/B22 and D23/D22 lines that located the
        ''' temperature. The capacity therefore equals DefTeBl whenever the point lies below K27.
        ''' </summary>
        Public ReadOnly Property DefTeCapacity As Double
            Get
                Return (Me.B23 + (Me.B22 - Me.B23) * (Me.DefTeCelsius + 8.5) / 10.5) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property DefTeConsumption As Double
            Get
                Return Me.D23 + (Me.D22 - Me.D23) / 10.5 * (Me.DefTeCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTeCop As Double
            Get
                Return Me.DefTeCapacity / Me.DefTeConsumption
            End Get
        End Property

        ''' <summary>
        ''' The Tc point is fixed at K27, so DefTcBl is zero. Its capacity and consumption extend
        ''' the DefTe lines up to K27, which may lie beyond the 2 °C end of the span they were drawn
        ''' on.
        ''' </summary>
        Public ReadOnly Property DefTcCelsius As Double
            Get
                Return Me.K27
            End Get
        End Property

        Public ReadOnly Property DefTcBl As Double
            Get
                Return If(Me.DefTcCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.DefTcCelsius) / (Me.K27 - Me.K28) * 1000.0#)
            End Get
        End Property

        Public ReadOnly Property DefTcCapacity As Double
            Get
                Return (Me.B23 + (Me.B22 - Me.B23) * (Me.DefTcCelsius + 8.5) / 10.5) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property DefTcConsumption As Double
            Get
                Return Me.D23 + (Me.D22 - Me.D23) / 10.5 * (Me.DefTcCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTcCop As Double
            Get
                Return Me.DefTcCapacity / Me.DefTcConsumption
            End Get
        End Property

        ''' <summary>
        ''' NorTf repeats the NorTa point in the one-room case; NorTfBl recomputes the same load.
        ''' </summary>
        Public ReadOnly Property NorTfCelsius As Double
            Get
                Return Me.NorTaCelsius
            End Get
        End Property

        Public ReadOnly Property NorTfBl As Double
            Get
                Return If(Me.NorTfCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.NorTfCelsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTfCapacity As Double
            Get
                Return Me.NorTaCapacity
            End Get
        End Property

        Public ReadOnly Property NorTfConsumption As Double
            Get
                Return Me.NorTaConsumption
            End Get
        End Property

        Public ReadOnly Property NorTfCop As Double
            Get
                Return Me.NorTfCapacity / Me.NorTfConsumption
            End Get
        End Property

        ''' <summary>
        ''' 温度
        ''' </summary>
        Public ReadOnly Property NorTaCelsius As Double
            Get
                ' Same load-equals-capacity solution as DefTgCelsius, but the capacity line runs
                ' from B19 at -8.5 °C over 15.5 degrees to B17 at 7 °C. Example: K30 = 4, K27 =
                ' 17, K28 = -3, B19 = 3.15 and B17 = 4.7 give slope 0.1 and (3.4 − 0.85 −
                ' 3.15)/0.3 = -2 °C.
                Return (Me.K30 * Me.K27 / (Me.K27 - Me.K28) - 8.5 * (Me.B17 - Me.B19) / 15.5 - Me.B19) / ((Me.B17 - Me.B19) / 15.5 + Me.K30 / (Me.K27 - Me.K28))
            End Get
        End Property

        ''' <summary>
        ''' 变频压缩机低速负荷
        ''' </summary>
        Public ReadOnly Property NorTaBl As Double
            Get
                Return If(Me.NorTaCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.NorTaCelsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTaCapacity As Double
            Get
                ' Capacity at NorTa is read from the B19–B16 line over the same 15.5-degree span
                ' and scaled by 1000. Consumption below follows D19–D16 in step.
                Return (Me.B19 + (Me.B16 - Me.B19) / 15.5 * (Me.NorTaCelsius - -8.5)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property NorTaConsumption As Double
            Get
                Return Me.D19 + (Me.D16 - Me.D19) / 15.5 * (Me.NorTaCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTaCop As Double
            Get
                Return Me.NorTaCapacity / Me.NorTaConsumption
            End Get
        End Property

        ''' <summary>
        ''' NorTd solves the balance on the B23–B21 line over 15.5 degrees. It is the point the
        ''' selectors return when DefTeCelsius is 5.5 or above.
        ''' </summary>
        Public ReadOnly Property NorTdCelsius As Double
            Get
                Return (Me.K30 * Me.K27 / (Me.K27 - Me.K28) - 8.5 * (Me.B21 - Me.B23) / 15.5 - Me.B23) / ((Me.B21 - Me.B23) / 15.5 + Me.K30 / (Me.K27 - Me.K28))
            End Get
        End Property

        Public ReadOnly Property NorTdBl As Double
            Get
                Return If(Me.NorTdCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.NorTdCelsius) / (Me.K27 - Me.K28) * 1000.0#)
            End Get
        End Property

        Public ReadOnly Property NorTdCapacity As Double
            Get
                ' Capacity and consumption at NorTd come from the B23–B20 and D23–D20 lines over
                ' the 15.5-degree span to 7 °C.
                Return (Me.B23 + (Me.B20 - Me.B23) / 15.5 * (Me.NorTdCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTdConsumption As Double
            Get
                Return Me.D23 + (Me.D20 - Me.D23) / 15.5 * (Me.NorTdCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTdCop As Double
            Get
                Return Me.NorTdCapacity / Me.NorTdConsumption
            End Get
        End Property

        ''' <summary>
        ''' The Nb point is pinned at K27, so its load is zero. Its capacity and consumption extend
        ''' the NorTd lines to that temperature.
        ''' </summary>
        Public ReadOnly Property NorTbCelsius As Double
            Get
                Return Me.K27
            End Get
        End Property

        Public ReadOnly Property NorTbBl As Double
            Get
                Return If(Me.NorTbCelsius >= Me.K27, 0.0#, Me.K30 * (Me.K27 - Me.NorTbCelsius) / (Me.K27 - Me.K28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTbCapacity As Double
            Get
                Return (Me.B23 + (Me.B20 - Me.B23) / 15.5 * (Me.NorTbCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTbConsumption As Double
            Get
                Return Me.D23 + (Me.D20 - Me.D23) / 15.5 * (Me.NorTbCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTbCop As Double
            Get
                Return Me.NorTbCapacity / Me.NorTbConsumption
            End Get
        End Property

        ''' <summary>
        ''' Selects the operating point: the DefTe balance when its temperature is below 5.5 °C,
        ''' otherwise NorTd. Example: DefTeCelsius = 3 returns 3, while DefTeCelsius = 6 returns
        ''' NorTdCelsius. Bl, Capacity, Consumption and Cop apply the same test to the same inputs,
        ''' so all five always describe one point.
        ''' </summary>
        Public ReadOnly Property Celsius As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCelsius, Me.NorTdCelsius)
            End Get
        End Property

        Public ReadOnly Property Bl As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeBl, Me.NorTdBl)
            End Get
        End Property

        Public ReadOnly Property Capacity As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCapacity, Me.NorTdCapacity)
            End Get
        End Property

        Public ReadOnly Property Consumption As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeConsumption, Me.NorTdConsumption)
            End Get
        End Property

        Public ReadOnly Property Cop As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCop, Me.NorTdCop)
            End Get
        End Property

        ''' <summary>
        ''' Only stores the references and computes nothing here. A null argument therefore surfaces
        ''' as a NullReferenceException from the first getter that reads it.
        ''' </summary>
        Public Sub New(ByVal temperature As Entity.TemperatureEntity, ByVal load As Load, ByVal performance As HeatPerformance)
            Me._temperature = temperature
            Me._load = load
            Me._performance = performance
        End Sub
    End Class

    ''' <summary>
    ''' 二室二运行参数
    ''' </summary>
    Public Class HeatConditionTwoRoom
        ''' <summary>
        ''' Same shared references as in the one-room class. Here the load comes from
        ''' HeatLoadTwoRoom and the performance values come from the TwoRoom record.
        ''' </summary>
        Dim _temperature As Entity.TemperatureEntity
        Dim _load As Load
        Dim _performance As HeatPerformance

        ''' <summary>
        ''' Two-room capacity inputs. B11, B15 and B26 serve as the -8.5 °C values. B10, B14, B24,
        ''' B25 and B27 are used on 10.5-degree spans, and B8, B9, B12 and B13 on 15.5-degree spans.
        ''' </summary>
        Private ReadOnly Property B8 As Double
            Get
                Return Me._performance.TwoRoom.NormalCapacity
            End Get
        End Property

        Private ReadOnly Property B9 As Double
            Get
                Return Me._performance.TwoRoom.Normal2cCapacity
            End Get
        End Property

        Private ReadOnly Property B10 As Double
            Get
                Return Me._performance.TwoRoom.Normal2cCapabilityCapacity
            End Get
        End Property

        Private ReadOnly Property B11 As Double
            Get
                Return Me._performance.TwoRoom.LowerCapacity
            End Get
        End Property

        Private ReadOnly Property B12 As Double
            Get
                Return Me._performance.TwoRoom.InterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property B13 As Double
            Get
                Return Me._performance.TwoRoom.Interlevel2cCapacity
            End Get
        End Property

        Private ReadOnly Property B14 As Double
            Get
                Return Me._performance.TwoRoom.Interlevel2cCapabilityCapacity
            End Get
        End Property

        Private ReadOnly Property B15 As Double
            Get
                Return Me._performance.TwoRoom.LowerInterlevelCapacity
            End Get
        End Property

        Private ReadOnly Property B24 As Double
            Get
                Return Me._performance.TwoRoom.CapabilityCapacity
            End Get
        End Property

        Private ReadOnly Property B25 As Double
            Get
                Return Me._performance.TwoRoom.DefrostedCapacity
            End Get
        End Property

        Private ReadOnly Property B26 As Double
            Get
                Return Me._performance.TwoRoom.LowerDefrostedCapacity
            End Get
        End Property

        Private ReadOnly Property B27 As Double
            Get
                Return Me._performance.TwoRoom.Defrosted7cCapacity
            End Get
        End Property

        ''' <summary>
        ''' Consumption inputs, used unscaled as in the one-room class, so COPs again divide a ×1000
        ''' capacity by these values.
        ''' </summary>
        Private ReadOnly Property D8 As Double
            Get
                Return Me._performance.TwoRoom.NormalConsumption
            End Get
        End Property

        Private ReadOnly Property D10 As Double
            Get
                Return Me._performance.TwoRoom.Normal2cCapabilityConsumption
            End Get
        End Property

        Private ReadOnly Property D11 As Double
            Get
                Return Me._performance.TwoRoom.LowerConsumption
            End Get
        End Property

        Private ReadOnly Property D12 As Double
            Get
                Return Me._performance.TwoRoom.InterlevelConsumption
            End Get
        End Property

        Private ReadOnly Property D14 As Double
            Get
                Return Me._performance.TwoRoom.Interlevel2cCapabilityConsumption
            End Get
        End Property

        Private ReadOnly Property D15 As Double
            Get
                Return Me._performance.TwoRoom.LowerInterlevelConsumption
            End Get
        End Property

        Private ReadOnly Property D24 As Double
            Get
                Return Me._performance.TwoRoom.CapabilityConsumption
            End Get
        End Property

        Private ReadOnly Property D25 As Double
            Get
                Return Me._performance.TwoRoom.DefrostedConsumption
            End Get
        End Property

        Private ReadOnly Property D26 As Double
            Get
                Return Me._performance.TwoRoom.LowerDefrostedConsumption
            End Get
        End Property

        ''' <summary>
        ''' J27 is the zero-load temperature and J28 the temperature at which the load line reaches
        ''' J30, the two-room heating load.
        ''' </summary>
        Private ReadOnly Property J27 As Double
            Get
                Return Me._temperature.Start
            End Get
        End Property

        Private ReadOnly Property J28 As Double
            Get
                Return Me._temperature.Outside
            End Get
        End Property

        Private ReadOnly Property J30 As Double
            Get
                Return Me._load.HeatLoadTwoRoom
            End Get
        End Property

        Public ReadOnly Property DefTfCelsius As Double
            Get
                ' Unlike the one-room class, DefTf has its own balance point here, on the B26–B24
                ' line over 10.5 degrees. The formula is the same solution as the one-room
                ' DefTgCelsius, with J values in place of K values.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B24 - Me.B26) / 10.5 - Me.B26) / ((Me.B24 - Me.B26) / 10.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property DefTfBl As Double
            Get
                ' Two-room load line: zero at or above J27, otherwise J30·(J27 − t)/(J27 −
                ' J28)·1000. Example: J30 = 6, J27 = 17, J28 = -3 and t = 2 give 6 × 15 / 20 ×
                ' 1000 = 4500.
                Return If(Me.DefTfCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.DefTfCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property DefTfCapacity As Double
            Get
                ' Capacity and consumption at DefTf follow the B26–B24 and D26–D24 lines that
                ' located the temperature.
                Return (Me.B26 + (Me.B24 - Me.B26) * (Me.DefTfCelsius + 8.5) / 10.5) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property DefTfConsumption As Double
            Get
                Return Me.D26 + (Me.D24 - Me.D26) / 10.5 * (Me.DefTfCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTfCop As Double
            Get
                Return Me.DefTfCapacity / Me.DefTfConsumption
            End Get
        End Property

        Public ReadOnly Property DefTgCelsius As Double
            Get
                ' DefTg balances on the B11–B10 line over 10.5 degrees; its capacity and
                ' consumption use the same pair of rows.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B10 - Me.B11) / 10.5 - Me.B11) / ((Me.B10 - Me.B11) / 10.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property DefTgBl As Double
            Get
                Return If(Me.DefTgCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.DefTgCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property DefTgCapacity As Double
            Get
                Return (Me.B11 + (Me.B10 - Me.B11) * (Me.DefTgCelsius + 8.5) / 10.5) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property DefTgConsumption As Double
            Get
                Return Me.D11 + (Me.D10 - Me.D11) / 10.5 * (Me.DefTgCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTgCop As Double
            Get
                Return Me.DefTgCapacity / Me.DefTgConsumption
            End Get
        End Property

        Public ReadOnly Property DefTeCelsius As Double
            Get
                ' DefTe balances on the B15–B14 line over 10.5 degrees. Its temperature drives the
                ' 5.5 °C choice in Celsius and the related selectors.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B14 - Me.B15) / 10.5 - Me.B15) / ((Me.B14 - Me.B15) / 10.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property DefTeBl As Double
            Get
                Return If(Me.DefTeCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.DefTeCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property DefTeCapacity As Double
            Get
                Return (Me.B15 + (Me.B14 - Me.B15) * (Me.DefTeCelsius + 8.5) / 10.5) * 1000
            End Get
        End Property

        Public ReadOnly Property DefTeConsumption As Double
            Get
                Return Me.D15 + (Me.D14 - Me.D15) / 10.5 * (Me.DefTeCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTeCop As Double
            Get
                Return Me.DefTeCapacity / Me.DefTeConsumption
            End Get
        End Property

        ''' <summary>
        ''' The Tc point sits at J27 with zero load. Its capacity and consumption extend the B15–B14
        ''' and D15–D14 lines to that temperature.
        ''' </summary>
        Public ReadOnly Property DefTcCelsius As Double
            Get
                Return Me.J27
            End Get
        End Property

        Public ReadOnly Property DefTcBl As Double
            Get
                Return If(Me.DefTcCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.DefTcCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property DefTcCapacity As Double
            Get
                Return (Me.B15 + (Me.B14 - Me.B15) * (Me.DefTcCelsius + 8.5) / 10.5) * 1000
            End Get
        End Property

        Public ReadOnly Property DefTcConsumption As Double
            Get
                Return Me.D15 + (Me.D14 - Me.D15) / 10.5 * (Me.DefTcCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property DefTcCop As Double
            Get
                Return Me.DefTcCapacity / Me.DefTcConsumption
            End Get
        End Property

        Public ReadOnly Property NorTfCelsius As Double
            Get
                ' NorTf takes its temperature from the B26–B25 line. Its capacity uses the B26–B27
                ' line and its consumption the D26–D25 line, all over 10.5 degrees.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B25 - Me.B26) / 10.5 - Me.B26) / ((Me.B25 - Me.B26) / 10.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property NorTfBl As Double
            Get
                Return If(Me.NorTfCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.NorTfCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTfCapacity As Double
            Get
                Return (Me.B26 + (Me.B27 - Me.B26) / 10.5 * (Me.NorTfCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTfConsumption As Double
            Get
                Return Me.D26 + (Me.D25 - Me.D26) / 10.5 * (Me.NorTfCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTfCop As Double
            Get
                Return Me.NorTfCapacity / Me.NorTfConsumption
            End Get
        End Property

        Public ReadOnly Property NorTaCelsius As Double
            Get
                ' NorTa balances on the B11–B9 line over 15.5 degrees. Its capacity and
                ' consumption use the B11–B8 and D11–D8 lines.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B9 - Me.B11) / 15.5 - Me.B11) / ((Me.B9 - Me.B11) / 15.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property NorTaBl As Double
            Get
                Return If(Me.NorTaCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.NorTaCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTaCapacity As Double
            Get
                Return (Me.B11 + (Me.B8 - Me.B11) / 15.5 * (Me.NorTaCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTaConsumption As Double
            Get
                Return Me.D11 + (Me.D8 - Me.D11) / 15.5 * (Me.NorTaCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTaCop As Double
            Get
                Return Me.NorTaCapacity / Me.NorTaConsumption
            End Get
        End Property

        Public ReadOnly Property NorTdCelsius As Double
            Get
                ' NorTd balances on the B15–B13 line over 15.5 degrees and is the point chosen
                ' when DefTeCelsius is 5.5 or above. Its capacity and consumption use the B15–B12
                ' and D15–D12 lines.
                Return (Me.J30 * Me.J27 / (Me.J27 - Me.J28) - 8.5 * (Me.B13 - Me.B15) / 15.5 - Me.B15) / ((Me.B13 - Me.B15) / 15.5 + Me.J30 / (Me.J27 - Me.J28))
            End Get
        End Property

        Public ReadOnly Property NorTdBl As Double
            Get
                Return If(Me.NorTdCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.NorTdCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTdCapacity As Double
            Get
                Return (Me.B15 + (Me.B12 - Me.B15) / 15.5 * (Me.NorTdCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTdConsumption As Double
            Get
                Return Me.D15 + (Me.D12 - Me.D15) / 15.5 * (Me.NorTdCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTdCop As Double
            Get
                Return Me.NorTdCapacity / Me.NorTdConsumption
            End Get
        End Property

        ''' <summary>
        ''' The Nb point is pinned at J27 with zero load and evaluated on the NorTd capacity and
        ''' consumption lines.
        ''' </summary>
        Public ReadOnly Property NorTbCelsius As Double
            Get
                Return Me.J27
            End Get
        End Property

        Public ReadOnly Property NorTbBl As Double
            Get
                Return If(Me.NorTbCelsius >= Me.J27, 0.0#, Me.J30 * (Me.J27 - Me.NorTbCelsius) / (Me.J27 - Me.J28) * 1000)
            End Get
        End Property

        Public ReadOnly Property NorTbCapacity As Double
            Get
                Return (Me.B15 + (Me.B12 - Me.B15) / 15.5 * (Me.NorTbCelsius - -8.5)) * 1000
            End Get
        End Property

        Public ReadOnly Property NorTbConsumption As Double
            Get
                Return Me.D15 + (Me.D12 - Me.D15) / 15.5 * (Me.NorTbCelsius - -8.5)
            End Get
        End Property

        Public ReadOnly Property NorTbCop As Double
            Get
                Return Me.NorTbCapacity / Me.NorTbConsumption
            End Get
        End Property

        Public ReadOnly Property Celsius As Double
            Get
                ' Same rule as the one-room Celsius: the DefTe point below 5.5 °C, NorTd
                ' otherwise. The four selectors that follow apply it identically.
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCelsius, Me.NorTdCelsius)
            End Get
        End Property

        Public ReadOnly Property Bl As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeBl, Me.NorTdBl)
            End Get
        End Property

        Public ReadOnly Property Capacity As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCapacity, Me.NorTdCapacity)
            End Get
        End Property

        Public ReadOnly Property Consumption As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeConsumption, Me.NorTdConsumption)
            End Get
        End Property

        Public ReadOnly Property Cop As Double
            Get
                Return If(Me.DefTeCelsius < 5.5, Me.DefTeCop, Me.NorTdCop)
            End Get
        End Property

        ''' <summary>
        ''' Stores the references only; every value is derived on demand by the getters.
        ''' </summary>
        Public Sub New(ByVal temperature As Entity.TemperatureEntity, ByVal load As Load, ByVal performance As HeatPerformance)
            Me._temperature = temperature
            Me._load = load
            Me._performance = performance
        End Sub
    End Class
End Namespace
