Namespace Calculater
    ''' <summary>
    ''' Cooling of one model at one whole-degree outdoor temperature, over the hours that the given
    ''' column of the temperature table (CoolDBT or OtherDBT) gives that temperature. Capacities
    ''' (kW) and consumptions (W) are rated at 35; at 29 the capacity is 1.077 times and the
    ''' consumption 0.914 times the rated value, linear in temperature. The load rises linearly
    ''' from zero at the start temperature to CoolLoad at the outside temperature.
    ''' </summary>
    Public Class CoolOperation
        Private Const RatedCelsius As Integer = 35
        Private Const CapacityGradient As Double = 0.077 / 6
        Private Const ConsumptionGradient As Double = 0.086 / 6

        Dim _celsius As Integer
        Dim _temperature As Entity.TemperatureEntity
        Dim _load As Load
        Dim _ability As Entity.ModelAbilityEntity
        Dim _table As DataTable
        Dim _column As String

        Public ReadOnly Property CoolHour As Double
            Get
                ' No hours count at or below the start temperature; 40 is the open upper bin.
                If Me._celsius <= Me._temperature.Start Then
                    Return 0
                ElseIf Me._celsius >= 40 Then
                    Return Me._table.Select(String.Format("({0} > 39 AND {0} < 99)", Me._column)).Length
                Else
                    Return Me._table.Select(String.Format("{0} = {1}", Me._column, Me._celsius)).Length
                End If
            End Get
        End Property

        ''' <summary>
        ''' Load in W, zero at or below the start temperature.
        ''' </summary>
        Public ReadOnly Property Bl As Double
            Get
                Return If(Me._celsius <= Me._temperature.Start, 0.0#, Me._load.CoolLoad * (Me._celsius - Me._temperature.Start) / (Me._temperature.Outside - Me._temperature.Start) * 1000)
            End Get
        End Property

        Public ReadOnly Property InterlevelCapacity As Double
            Get
                Return Me._ability.InterlevelCapacity * (1 + CapacityGradient * (RatedCelsius - Me._celsius)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property NormalCapacity As Double
            Get
                Return Me._ability.NormalCapacity * (1 + CapacityGradient * (RatedCelsius - Me._celsius)) * 1000.0#
            End Get
        End Property

        Public ReadOnly Property InterlevelConsumption As Double
            Get
                Return Me._ability.InterlevelConsumption * (1 - ConsumptionGradient * (RatedCelsius - Me._celsius))
            End Get
        End Property

        Public ReadOnly Property NormalConsumption As Double
            Get
                Return Me._ability.NormalConsumption * (1 - ConsumptionGradient * (RatedCelsius - Me._celsius))
            End Get
        End Property

        Public ReadOnly Property XInterlevel As Double
            Get
                Return If(Me.Bl < Me.InterlevelCapacity, Me.Bl / Me.InterlevelCapacity, 1)
            End Get
        End Property

        Public ReadOnly Property Plf As Double
            Get
                ' Same cycling factor as in heating.
                Return If(Me._ability.InterlevelCapacity > Me._ability.NormalCapacity * 0.55, If(Me.XInterlevel < 1, 1 - 0.25 * (1 - Me.XInterlevel), 1), 1)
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

        ''' <summary>
        ''' Below interlevel capacity the unit cycles at the interlevel COP; between interlevel and
        ''' normal capacity the COP runs linearly with the load; at or above normal capacity the
        ''' unit runs at its normal consumption.
        ''' </summary>
        Public ReadOnly Property Consumption As Double
            Get
                If Me.XInterlevel < 1 Then
                    Return Me.Bl / Me.InterlevelCop / Me.Plf
                ElseIf Me.Bl < Me.NormalCapacity Then
                    Return Me.Bl / (Me.InterlevelCop + (Me.NormalCop - Me.InterlevelCop) * (Me.Bl - Me.InterlevelCapacity) / (Me.NormalCapacity - Me.InterlevelCapacity))
                Else
                    Return Me.NormalConsumption
                End If
            End Get
        End Property

        ''' <summary>
        ''' kWh over the hours of this temperature.
        ''' </summary>
        Public ReadOnly Property CoolPower As Double
            Get
                Return Me.Consumption * Me.CoolHour / 1000
            End Get
        End Property

        Public Sub New(ByVal celsius As Integer, ByVal temperature As Entity.TemperatureEntity, ByVal load As Load, ByVal ability As Entity.ModelAbilityEntity, ByVal table As DataTable, ByVal column As String)
            Me._celsius = celsius
            Me._temperature = temperature
            Me._load = load
            Me._ability = ability
            Me._table = table
            Me._column = column
        End Sub
    End Class
End Namespace
