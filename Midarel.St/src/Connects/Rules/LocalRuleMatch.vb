' Holds a temperature-match result, optional cooling and heating values and a unit name as an
' immutable value compared by value. Equals, GetHashCode and both equality operators use the same
' four fields, so equal instances hash alike in dictionaries and Distinct.
Namespace Connects.Rules
    Public Class LocalRuleMatch
        Implements IEquatable(Of LocalRuleMatch)
        Private _result As TemperatureMatchResult
        Private _cooling, _heating As Nullable(Of Decimal)
        Private _unitName As String
        Public ReadOnly Property Result() As TemperatureMatchResult
            Get
                Return _result
            End Get
        End Property
        Public ReadOnly Property Cooling() As Nullable(Of Decimal)
            Get
                Return _cooling
            End Get
        End Property
        Public ReadOnly Property Heating() As Nullable(Of Decimal)
            Get
                Return _heating
            End Get
        End Property
        ''' <summary>
        ''' Each flag tests a single result value, so at most one of the three is true.
        ''' </summary>
        Public ReadOnly Property IsMatch() As Boolean
            Get
                Return _result = TemperatureMatchResult.OK
            End Get
        End Property
        Public ReadOnly Property IsOver() As Boolean
            Get
                Return _result = TemperatureMatchResult.Over
            End Get
        End Property
        Public ReadOnly Property IsUnder() As Boolean
            Get
                Return _result = TemperatureMatchResult.Under
            End Get
        End Property
        Public ReadOnly Property UnitName() As String
            Get
                Return _unitName
            End Get
        End Property
        Public Sub New(ByVal result As TemperatureMatchResult, ByVal cooling As Nullable(Of Decimal), ByVal heating As Nullable(Of Decimal), ByVal unitName As String)
            _result = result
            _cooling = cooling
            _heating = heating
            _unitName = unitName
        End Sub
        Public Overrides Function ToString() As String
            Return String.Format("Result:{0} Cooling:{1} Heating:{2} UnitName:{3}", Result, Cooling, Heating, UnitName)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for a null argument or another type, and the typed overload
            ' turns that into False.
            Dim local As LocalRuleMatch = TryCast(obj, LocalRuleMatch)
            Return Equals(local)
        End Function

        Public Overloads Function Equals(ByVal other As LocalRuleMatch) As Boolean Implements System.IEquatable(Of LocalRuleMatch).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Nullable Equals treats two empty values as equal, and String.Equals treats two null
            ' names as equal, so instances with all fields missing still compare equal.
            Return _result.Equals(other._result) AndAlso _cooling.Equals(other._cooling) AndAlso _heating.Equals(other._heating) AndAlso String.Equals(_unitName, other._unitName)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Combines the field hashes with XOR. An empty Cooling or Heating hashes as zero, and
            ' a null UnitName is mapped to zero explicitly.
            Return Result.GetHashCode() Xor Cooling.GetHashCode() Xor Heating.GetHashCode() Xor If(UnitName Is Nothing, 0, UnitName.GetHashCode())
        End Function
        Public Shared Operator =(ByVal x As LocalRuleMatch, ByVal y As LocalRuleMatch) As Boolean
            ' Two Nothing operands are equal, a Nothing left operand against an instance is
            ' unequal, and otherwise the typed Equals decides.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator
        Public Shared Operator <>(ByVal x As LocalRuleMatch, ByVal y As LocalRuleMatch) As Boolean
            Return Not (x = y)
        End Operator
    End Class
End Namespace
