' Computes the additional refrigerant for one outdoor unit from its connecting liquid pipes, the
' pipes inside a multi-unit combination and the indoor compensations. The caller supplies the
' coefficient for each unit type and pipe size through getRefrigerant. The Outdoor and Indoor
' flags in RequiredRefrigerantSite decide which extra parts count. Pipe refrigerant is scaled by
' the unit's coefficient, while indoor and outdoor compensations are added as they are.
Imports Midarel.St.Entity

Namespace Calculater
    ''' <summary>
    ''' 冷媒補正量を計算するクラスです。
    ''' </summary>
    ''' <remarks>計算に必要な冷媒補正係数の取得は上位(Service)層が行います。</remarks>
    Public Class RefrigerantCalculater

        ''' <summary>
        ''' 追加冷媒量を取得する各項目から算出します。
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="getRefrigerant">冷媒補正係数を取得するFunc</param>
        ''' <returns>算出された追加冷媒量</returns>
        ''' <remarks>冷媒補正係数の取得は上位(Service)層が行います。</remarks>
        Public Shared Function AdditionalRefrigerant(ByVal outdoor As OutdoorDetails, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double

            ' Without liquid pipe data nothing is computed, compensations included, and the result
            ' is 0.
            If outdoor.LiquidPipe Is Nothing Then
                Return 0
            End If

            Dim refrigerant As Double = ConnectingPipeRefrigerant(outdoor, getRefrigerant)
            If (outdoor.RequiredRefrigerantSite And RefrigerantSites.Outdoor) = RefrigerantSites.Outdoor Then
                refrigerant += OutdoorPipeRefrigerant(outdoor, getRefrigerant)
            End If

            Dim indoorRefrigerant As Double = 0
            If (outdoor.RequiredRefrigerantSite And RefrigerantSites.Indoor) = RefrigerantSites.Indoor Then
                indoorRefrigerant = IndoorRefrigerantCompensation(outdoor, getRefrigerant)
            End If

            ' Example: connecting pipes giving 1.2, a coefficient of 1.1, an outdoor compensation
            ' of 0.5 and indoor compensations of 0.3 give 0.5 + 0.3 + 1.32 = 2.12.
            Return OutdoorRefrigerantCompensation(refrigerant, indoorRefrigerant, outdoor, getRefrigerant)
        End Function

        ''' <summary>
        ''' 連絡配管の冷媒を計算します。
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="getRefrigerant">冷媒補正係数を取得するFunc</param>
        ''' <returns>算出された冷媒量。</returns>
        Private Shared Function ConnectingPipeRefrigerant(ByVal outdoor As OutdoorDetails, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double

            Dim result As Double = 0
            ' Each liquid pipe adds its coefficient times its length; for example, pipes of 0.06 ×
            ' 10 and 0.03 × 20 add 1.2.
            For index As Integer = 0 To outdoor.LiquidPipe.Count - 1
                result += getRefrigerant(outdoor.UnitType, outdoor.LiquidPipe(index).Size) * outdoor.LiquidPipe(index).Length
            Next

            Return result

        End Function

        ''' <summary>
        ''' 室外機内配管の冷媒を計算します。
        ''' </summary>
        ''' <param name="outdoor">室外機</param>
        ''' <param name="getRefrigerant">冷媒補正係数を取得するFunc</param>
        ''' <returns>算出された冷媒量。</returns>
        Private Shared Function OutdoorPipeRefrigerant(ByVal outdoor As OutdoorDetails, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double

            Dim combination As List(Of String) = outdoor.Combination

            ' A missing or empty combination adds no internal pipe refrigerant.
            If combination Is Nothing OrElse combination.Count = 0 Then
                Return 0
            End If

            Dim returnValue As Double = 0
            ' Indexes run from 1 to n − 1 for n combined units: 2 units use index 1, and 3 units
            ' use indexes 1 and 2. Five or more units reach index 4, which throws
            ' ArgumentException.
            For index As Integer = 1 To combination.Count - 1
                returnValue += OutdoorPipeRefrigerant(outdoor, index, getRefrigerant)
            Next

            ' The sum is rounded to six decimal places before it is added to the connecting-pipe
            ' total.
            Return Math.Round(returnValue, 6)

        End Function

        ''' <summary>
        ''' Each index adds two pipe sections, each its coefficient by liquid pipe size times its
        ''' actual length: La and Lb for index 1, Lc and T-shape LA for index 2, and Ld and T-shape
        ''' LB for index 3.
        ''' </summary>
        Private Shared Function OutdoorPipeRefrigerant(ByVal outdoor As OutdoorDetails, ByVal capacityIndex As Integer, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double

            Select Case capacityIndex
                Case 1 '2分岐時の合流配管
                    Return getRefrigerant(outdoor.UnitType, outdoor.OutdoorLaLiquidPipe) * outdoor.OutdoorLa.Actual _
                         + getRefrigerant(outdoor.UnitType, outdoor.OutdoorLbLiquidPipe) * outdoor.OutdoorLb.Actual
                Case 2 '３分岐時の合流配管のA
                    Return getRefrigerant(outdoor.UnitType, outdoor.OutdoorLcLiquidPipe) * outdoor.OutdoorLc.Actual _
                         + getRefrigerant(outdoor.UnitType, outdoor.TShapeLALiquidPipe) * outdoor.TShapeLA.Actual
                Case 3   '３分岐時の合流配管のB
                    Return getRefrigerant(outdoor.UnitType, outdoor.OutdoorLdLiquidPipe) * outdoor.OutdoorLd.Actual _
                         + getRefrigerant(outdoor.UnitType, outdoor.TShapeLBLiquidPipe) * outdoor.TShapeLB.Actual
                Case Else
                    Throw New ArgumentException("対応していない位置です。", NameOf(capacityIndex))
            End Select

        End Function

        Private Shared Function IndoorRefrigerantCompensation(ByVal outdoor As OutdoorDetails, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double
            Dim result As Double = 0

            ' Sums each connected indoor unit's own compensation and rounds the total to six
            ' decimal places.
            For Each indoor In outdoor.ConnectedIndoorDetails
                result += indoor.RefrigerantCompensation
            Next

            Return Math.Round(result, 6)

        End Function

        Private Shared Function OutdoorRefrigerantCompensation(ByVal pipeRefrigerant As Double, ByVal indoorRefrigerant As Double, ByVal outdoor As OutdoorDetails, ByVal getRefrigerant As Func(Of Integer, Double, Double)) As Double

            Return outdoor.RefrigerantCompensation + indoorRefrigerant + (pipeRefrigerant * outdoor.RefrigerantCoefficient)

        End Function

    End Class
End Namespace
