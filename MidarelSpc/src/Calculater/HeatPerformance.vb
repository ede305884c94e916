Namespace Calculater
    ''' <summary>
    ''' Heating rated points of one model for the conditions. Both room cases rest on the same
    ''' points.
    ''' </summary>
    Public Class HeatPerformance
        Private _room As HeatRoomPerformance

        Public ReadOnly Property OneRoom() As HeatRoomPerformance
            Get
                Return _room
            End Get
        End Property

        Public ReadOnly Property TwoRoom() As HeatRoomPerformance
            Get
                Return _room
            End Get
        End Property

        Public Sub New(ByVal ability As Entity.ModelAbilityEntity)
            _room = New HeatRoomPerformance(ability)
        End Sub
    End Class

    ''' <summary>
    ''' Capacities (kW) and consumptions (W) at the rated points. The model gives the normal and
    ''' interlevel points at 7 and the normal point at -8.5 (Lower). The interlevel line is taken
    ''' to fall in the same ratio as the normal one, the "2c" points lie at 2 on those lines, and
    ''' frost (Capability, Defrosted) lowers a capacity by DefrostRatio while the consumption stays.
    ''' </summary>
    Public Class HeatRoomPerformance
        Private Const DefrostRatio As Double = 0.87
        Private _ability As Entity.ModelAbilityEntity

        Private Shared Function At2(ByVal lower As Double, ByVal at7 As Double) As Double
            ' Point at 2 on the line from -8.5 to 7.
            Return lower + (at7 - lower) * 10.5 / 15.5
        End Function

        Public ReadOnly Property NormalCapacity() As Double
            Get
                Return _ability.NormalCapacity
            End Get
        End Property

        Public ReadOnly Property NormalConsumption() As Double
            Get
                Return _ability.NormalConsumption
            End Get
        End Property

        Public ReadOnly Property InterlevelCapacity() As Double
            Get
                Return _ability.InterlevelCapacity
            End Get
        End Property

        Public ReadOnly Property InterlevelConsumption() As Double
            Get
                Return _ability.InterlevelConsumption
            End Get
        End Property

        Public ReadOnly Property LowerCapacity() As Double
            Get
                Return _ability.LowerCapacity
            End Get
        End Property

        Public ReadOnly Property LowerConsumption() As Double
            Get
                Return _ability.LowerConsumption
            End Get
        End Property

        Public ReadOnly Property LowerInterlevelCapacity() As Double
            Get
                Return _ability.InterlevelCapacity * _ability.LowerCapacity / _ability.NormalCapacity
            End Get
        End Property

        Public ReadOnly Property LowerInterlevelConsumption() As Double
            Get
                Return _ability.InterlevelConsumption * _ability.LowerConsumption / _ability.NormalConsumption
            End Get
        End Property

        Public ReadOnly Property Normal2cCapacity() As Double
            Get
                Return At2(Me.LowerCapacity, Me.NormalCapacity)
            End Get
        End Property

        Public ReadOnly Property Normal2cConsumption() As Double
            Get
                Return At2(Me.LowerConsumption, Me.NormalConsumption)
            End Get
        End Property

        Public ReadOnly Property Normal2cCapabilityCapacity() As Double
            Get
                Return Me.Normal2cCapacity * DefrostRatio
            End Get
        End Property

        Public ReadOnly Property Normal2cCapabilityConsumption() As Double
            Get
                Return Me.Normal2cConsumption
            End Get
        End Property

        Public ReadOnly Property Interlevel2cCapacity() As Double
            Get
                Return At2(Me.LowerInterlevelCapacity, Me.InterlevelCapacity)
            End Get
        End Property

        Public ReadOnly Property Interlevel2cCapabilityCapacity() As Double
            Get
                Return Me.Interlevel2cCapacity * DefrostRatio
            End Get
        End Property

        Public ReadOnly Property Interlevel2cCapabilityConsumption() As Double
            Get
                Return At2(Me.LowerInterlevelConsumption, Me.InterlevelConsumption)
            End Get
        End Property

        ''' <summary>
        ''' Normal point at 2 under frost.
        ''' </summary>
        Public ReadOnly Property CapabilityCapacity() As Double
            Get
                Return Me.Normal2cCapabilityCapacity
            End Get
        End Property

        Public ReadOnly Property CapabilityConsumption() As Double
            Get
                Return Me.Normal2cCapabilityConsumption
            End Get
        End Property

        ''' <summary>
        ''' Interlevel point at 2 under frost.
        ''' </summary>
        Public ReadOnly Property DefrostedCapacity() As Double
            Get
                Return Me.Interlevel2cCapabilityCapacity
            End Get
        End Property

        Public ReadOnly Property DefrostedConsumption() As Double
            Get
                Return Me.Interlevel2cCapabilityConsumption
            End Get
        End Property

        ''' <summary>
        ''' Normal point at -8.5 under frost.
        ''' </summary>
        Public ReadOnly Property LowerDefrostedCapacity() As Double
            Get
                Return Me.LowerCapacity * DefrostRatio
            End Get
        End Property

        Public ReadOnly Property LowerDefrostedConsumption() As Double
            Get
                Return Me.LowerConsumption
            End Get
        End Property

        ''' <summary>
        ''' Point at 2 under frost on the line from -8.5 to the interlevel point at 7.
        ''' </summary>
        Public ReadOnly Property Defrosted7cCapacity() As Double
            Get
                Return At2(Me.LowerCapacity, Me.InterlevelCapacity) * DefrostRatio
            End Get
        End Property

        Public Sub New(ByVal ability As Entity.ModelAbilityEntity)
            _ability = ability
        End Sub
    End Class
End Namespace
