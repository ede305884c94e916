Namespace Calculater
    ''' <summary>
    ''' Design loads in kW: the load the unit must cover at the outside temperature, falling
    ''' linearly to zero at the start temperature. Each is the model's rated capacity times the
    ''' ratio of the pattern's item. The one-room and two-room cases share the heating load; they
    ''' differ in the rated points their conditions use.
    ''' </summary>
    Public Class Load
        Private _heatLoad As Double
        Private _coolLoad As Double

        Public ReadOnly Property HeatLoadOneRoom() As Double
            Get
                Return _heatLoad
            End Get
        End Property

        Public ReadOnly Property HeatLoadTwoRoom() As Double
            Get
                Return _heatLoad
            End Get
        End Property

        Public ReadOnly Property CoolLoad() As Double
            Get
                Return _coolLoad
            End Get
        End Property

        Public Sub New(ByVal heatLoad As Double, ByVal coolLoad As Double)
            _heatLoad = heatLoad
            _coolLoad = coolLoad
        End Sub
    End Class
End Namespace
