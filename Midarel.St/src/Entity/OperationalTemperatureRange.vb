' Operating temperature limits that convert between indoor cooling wet and outdoor cooling
' temperatures through pull-down equations, each one used only inside the range of its input.
Namespace Entity
    '運転温度範囲
    Public Class OperationalTemperatureRange
        '室内冷却設定湿球温度
        Public Property IndoorCoolingWet() As St.Range
        '屋外冷却温度
        Public Property OutdoorCooling() As St.Range
        '室内冷却温度を求める関係式
        Public Property IndoorPullDownEquation() As EquationEntity
        '屋外冷却温度を求める関係式
        Public Property OutdoorPullDownEquation() As EquationEntity

        ''' <summary>
        ''' Returns None when outdoorDB is outside OutdoorCooling or no indoor equation is set;
        ''' OutdoorCooling is read first, so it must be assigned.
        ''' </summary>
        Public Function GetIndoorCoolingWet(outdoorDB As Double) As Maybe(Of Double)
            If Not OutdoorCooling.Within(outdoorDB) OrElse IndoorPullDownEquation Is Nothing Then
                Return Maybe.None
            Else
                Return Maybe.Some(IndoorPullDownEquation.GetValue(outdoorDB))
            End If
        End Function

        ''' <summary>
        ''' Mirror of the method above: indoorWB is checked against IndoorCoolingWet before
        ''' OutdoorPullDownEquation is evaluated.
        ''' </summary>
        Public Function GetOutdoorCooling(indoorWB As Double) As Maybe(Of Double)
            If Not IndoorCoolingWet.Within(indoorWB) OrElse OutdoorPullDownEquation Is Nothing Then
                Return Maybe.None
            Else
                Return Maybe.Some(OutdoorPullDownEquation.GetValue(indoorWB))
            End If
        End Function
    End Class
End Namespace
