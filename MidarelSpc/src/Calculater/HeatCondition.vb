Namespace Calculater
    ''' <summary>
    ''' Heating condition of one model: the temperatures of the load line, the design load and the
    ''' rated points, with the balance points worked out for the one-room and two-room cases.
    ''' </summary>
    Public Class HeatCondition
        Private _temperature As Entity.TemperatureEntity
        Private _load As Load
        Private _performance As HeatPerformance
        Private _oneRoom As HeatConditionOneRoom
        Private _twoRoom As HeatConditionTwoRoom

        Public ReadOnly Property Temperature() As Entity.TemperatureEntity
            Get
                Return _temperature
            End Get
        End Property

        Public ReadOnly Property Load() As Load
            Get
                Return _load
            End Get
        End Property

        Public ReadOnly Property Performance() As HeatPerformance
            Get
                Return _performance
            End Get
        End Property

        Public ReadOnly Property OneRoom() As HeatConditionOneRoom
            Get
                Return _oneRoom
            End Get
        End Property

        Public ReadOnly Property TwoRoom() As HeatConditionTwoRoom
            Get
                Return _twoRoom
            End Get
        End Property

        Public Sub New(ByVal temperature As Entity.TemperatureEntity, ByVal load As Load, ByVal performance As HeatPerformance)
            _temperature = temperature
            _load = load
            _performance = performance
            _oneRoom = New HeatConditionOneRoom(temperature, load, performance)
            _twoRoom = New HeatConditionTwoRoom(temperature, load, performance)
        End Sub
    End Class
End Namespace
