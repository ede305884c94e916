' Holds the conditions of one selection and tests them against an AllowableEntity rule. IsMatch
' first rejects the rule when its No differs or when any rule field that is set disagrees with the
' condition, and then requires Horsepower and HeightDiff to fall inside the rule's ranges.
Imports VALRIVIA.Framework
Imports System
Imports System.Text

Namespace Entity

    Public Class AllowableCondition

        Public Property No As Integer
        Public Property CapacityName As String
        Public Property Pmv As Boolean
        Public Property PhaseSystem As PhaseSystem
        Public Property Horsepower As Double
        Public Property HeightDiff As Double
        Public Property HighEffeciency As Boolean
        Public Property ContainsOverBoundaryDxIFRA As Boolean
        Public Property IndoorSelectionMode As IndoorSelectionMode
        Public Property CoolingOnly As Boolean
        Public Property HeatingWB As Double

        ''' <summary>
        ''' Defaults to "" so that any rule naming a customer rejects a condition that names none.
        ''' </summary>
        Public Property Customer As String = ""

        Public Function IsMatch(ByVal allowable As AllowableEntity) As Boolean
            ' Rule fields that are empty or have no value act as wildcards. HeatingWB passes only
            ' when the condition's value is strictly below the rule's.
            If allowable.No <> Me.No OrElse (Not String.IsNullOrEmpty(allowable.CapacityNamePattern) AndAlso Not String.IsNullOrEmpty(Me.CapacityName) AndAlso Not Text.RegularExpressions.Regex.IsMatch(Me.CapacityName, allowable.CapacityNamePattern)) OrElse allowable.Pmv.HasValue AndAlso allowable.Pmv <> Me.Pmv OrElse allowable.PhaseSystem AndAlso allowable.PhaseSystem <> Me.PhaseSystem OrElse allowable.HighEffeciency.HasValue AndAlso allowable.HighEffeciency <> Me.HighEffeciency OrElse allowable.ContainsOverBoundaryDxIFRA.HasValue AndAlso allowable.ContainsOverBoundaryDxIFRA <> Me.ContainsOverBoundaryDxIFRA OrElse allowable.IndoorSelectionMode.HasValue AndAlso allowable.IndoorSelectionMode <> Me.IndoorSelectionMode OrElse allowable.CoolingOnly.HasValue AndAlso allowable.CoolingOnly <> Me.CoolingOnly OrElse allowable.HeatingWB.HasValue AndAlso allowable.HeatingWB <= Me.HeatingWB OrElse (Not String.IsNullOrEmpty(allowable.Customer) AndAlso allowable.Customer <> Me.Customer) Then
                Return False
            End If
            ' Ranges are half-open, so Min <= value < Max. With Min 8 and Max 10, a horsepower of
            ' 8 matches and 10 does not. A zero horsepower or height difference skips its range
            ' check entirely.
            If Me.Horsepower = 0 OrElse (allowable.MinHorsePower <= Me.Horsepower AndAlso allowable.MaxHorsePower > Me.Horsepower) Then
                If Me.HeightDiff = 0 OrElse (allowable.MinDifference <= Me.HeightDiff AndAlso allowable.MaxDifference > Me.HeightDiff) Then
                    Return True
                End If
            End If
            Return False
        End Function
    End Class
End Namespace
