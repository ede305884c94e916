' Computes piping correction ratios for cooling and heating capacity. Each method returns 1 when
' the calculation is not available or the equivalent length is not positive. Otherwise it loads
' length coefficients for the length unit and builds an effective length from the equivalent
' length plus a height-difference term. It then evaluates the pipe equation at that length and
' caps the result at 1. Cooling adds the term only for a negative height difference, heating only
' for a positive one.
Option Strict On

Namespace Calculater
	''' <summary>配管長補正係数ロジック.</summary>
	Public Class PipingCalculater
		''' <summary>
		''' Private constructor, because the class exposes only Shared methods.
		''' </summary>
		Private Sub New()

		End Sub

		''' <summary>冷房能力補正率を算出します.</summary>
		''' <param name="equivalentLength">相当長(m).</param>
		''' <param name="hightDifference">高低差(m).</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="equationType">計算モード.</param>
		''' <param name="available">ユーザー入力属性を参照して算出するかどうかを表す値.</param>
		''' <param name="unit">長さの単位.</param>
		''' <returns>冷房能力補正率.</returns>
		Public Shared Function CoolingCorrectionRatio(ByVal equivalentLength As Double, ByVal hightDifference As Double, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal equationType As EquationTypes, ByVal available As Boolean, ByVal unit As LengthUnits) As Double
			' No correction is made when the attribute is off or the length is zero or negative.
			If available = False OrElse equivalentLength <= 0 Then
				Return 1
			End If

			Dim convertCalculater As New Manager.LengthCoefficientManager(unit)
			Dim coefficientCapacity As Entity.LengthCapacityEntity = convertCalculater.GetCapacity()

			Dim lengthSum As Double = equivalentLength

			If hightDifference < 0 Then
				' The distribution equation is evaluated at the negative height difference itself,
				' and its result is added straight onto the equivalent length.
				Dim sub3 As Double = coefficientCapacity.CoolingDistributionEquations.GetValue(unitType, capacityName, equationType, hightDifference)
				lengthSum += sub3
			End If

			Dim mainValue As Double = coefficientCapacity.CoolingPipeEquations.GetValue(unitType, capacityName, equationType, lengthSum)
			' Values above 1 are capped at 1; there is no lower bound.
			Return If(mainValue > 1, 1, mainValue)
		End Function

		''' <summary>暖房能力補正率を算出します.</summary>
		''' <param name="equivalentLength">相当長(m).</param>
		''' <param name="hightDifference">高低差(m).</param>
		''' <param name="unitType">機種.</param>
		''' <param name="capacityName">機種能力.</param>
		''' <param name="equationType">計算モード.</param>
		''' <param name="available">ユーザー入力属性を参照して算出するかどうかを表す値.</param>
		''' <param name="unit">長さの単位.</param>
		''' <returns>暖房能力補正率.</returns>
		Public Shared Function HeatingCorrectionRatio(ByVal equivalentLength As Double, ByVal hightDifference As Double, ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal equationType As EquationTypes, ByVal available As Boolean, ByVal unit As LengthUnits) As Double
			If available = False OrElse equivalentLength <= 0 Then
				Return 1
			End If

			Dim convertCalculater As New Manager.LengthCoefficientManager(unit)
			Dim coefficientCapacity As Entity.LengthCapacityEntity = convertCalculater.GetCapacity()

			Dim lengthSum As Double = equivalentLength

			If hightDifference > 0 Then
				' The distribution equation is evaluated at the equivalent length and acts as a
				' per-height factor. For example, a factor of 0.5 with a height of 10 on a length
				' of 30 gives 35.
				Dim sub5 As Double = coefficientCapacity.HeatingDistributionEquations.GetValue(unitType, capacityName, equationType, equivalentLength)
				lengthSum += (sub5 * hightDifference)
			End If

			Dim mainValue As Double = coefficientCapacity.HeatingPipeEquations.GetValue(unitType, capacityName, equationType, lengthSum)
			' As for cooling, the result is capped at 1 and has no lower bound.
			Return If(mainValue > 1, 1, mainValue)
		End Function
	End Class
End Namespace
