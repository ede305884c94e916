' Defines two ranges over a comparable value type: UpdownRange, whose fields always hold a value,
' and NullableUpdownRange, where each field may be unset. UpdownRange checks and clamps values
' against inclusive bounds and reports whether all its fields still hold the type's default. Merge
' combines a fixed range with a nullable one by widening the bounds and taking the other range's
' standard, step and warning where given. It returns a new range and leaves both inputs unchanged.
Namespace Entity

    '数値の許容範囲(必ず存在する)
    Public Class UpdownRange(Of T As {Structure, IComparable})

        '加減値範囲
        Public Property Minimum() As T
        Public Property Maximum() As T
        Public Property Standard() As T
        Public Property [Step]() As T
        Public Property Warning() As Nullable(Of T)

#Region "Methods"

        ''' <summary>
        ''' Both bounds are inclusive: with Minimum 0 and Maximum 10, a target of 10 compares as 0
        ''' against Maximum and is within.
        ''' </summary>
        Public Function Within(ByVal target As T) As Boolean
            Dim minOrder As Integer = target.CompareTo(Me.Minimum)
            Dim maxOrder As Integer = target.CompareTo(Me.Maximum)
            Return (0 <= minOrder AndAlso maxOrder <= 0)
        End Function

        Public Function IsEmpty() As Boolean
            ' New T() gives the default of the value type, so a range whose four fields were never
            ' set and that has no warning counts as empty.
            Dim initial As New T() '初期値
            Return (Me.Minimum.Equals(initial) AndAlso
                    Me.Maximum.Equals(initial) AndAlso
                    Me.Standard.Equals(initial) AndAlso
                    Me.Step.Equals(initial) AndAlso
                    (Not Me.Warning.HasValue))
        End Function

        '規定の範囲内の値に補正する
        Public Function Saturate(ByVal baseValue As T) As T
            ' Clamps to the bounds: with 0 to 10, an input of 15 returns 10 and -3 returns 0.
            If baseValue.CompareTo(Minimum) < 0 Then Return Minimum
            If baseValue.CompareTo(Maximum) > 0 Then Return Maximum
            Return baseValue
        End Function

        '与えられた許容範囲を基に、内在する値の範囲を更新する
        Public Function Merge(ByVal other As NullableUpdownRange(Of T)) As UpdownRange(Of T)
            'まず、対象が null だったら何もできない
            If other Is Nothing Then
                Throw New ArgumentNullException(NameOf(other), "結合対象を指定してください。")
            End If

            '返し値
            Dim result As New UpdownRange(Of T) With
                {
                    .Minimum = Me.Minimum,
                    .Maximum = Me.Maximum,
                    .Standard = Me.Standard,
                    .Step = Me.Step,
                    .Warning = Me.Warning
                }
            ' Bounds only widen: with this range at 0 to 10 and other Minimum -5, Maximum 8, the
            ' result is -5 to 10.
            If other.Minimum.HasValue Then
                If other.Minimum.Value.CompareTo(Me.Minimum) < 0 Then result.Minimum = other.Minimum.Value
            End If
            If other.Maximum.HasValue Then
                If other.Maximum.Value.CompareTo(Me.Maximum) > 0 Then result.Maximum = other.Maximum.Value
            End If
            ' Standard and Step are taken from other whenever it supplies them; the inequality
            ' test only skips assigning an equal value.
            If other.Standard.HasValue Then
                If other.Standard.Value.CompareTo(Me.Standard) <> 0 Then result.Standard = other.Standard.Value
            End If
            If other.Step.HasValue Then
                If other.Step.Value.CompareTo(Me.Step) <> 0 Then result.Step = other.Step.Value
            End If
            ' A warning from other is applied only when this range already has one, so a range
            ' without a warning still has none after merging.
            If Me.Warning.HasValue Then
                If other.Warning.HasValue Then
                    If other.Warning.Value.CompareTo(Me.Warning.Value) <> 0 Then
                        result.Warning = other.Warning.Value
                    End If
                End If
            End If

            Return result
        End Function

#End Region

    End Class

    '数値の許容範囲(Nullable)
    Public Class NullableUpdownRange(Of T As {Structure, IComparable})

        '加減値範囲
        Public Property Minimum() As Nullable(Of T)
        Public Property Maximum() As Nullable(Of T)
        Public Property Standard() As Nullable(Of T)
        Public Property [Step]() As Nullable(Of T)
        Public Property Warning() As Nullable(Of T)

#Region "Methods"

        Public Function Within(ByVal target As T) As Boolean
            Dim minOrder As Integer = target.CompareTo(Me.Minimum)
            ' An unset Maximum gives an order of 0, so the range then has no upper limit.
            Dim maxOrder As Integer = If(Me.Maximum.HasValue, target.CompareTo(Me.Maximum.Value), 0)
            Return (0 <= minOrder AndAlso maxOrder <= 0)
        End Function

        Public Function IsEmpty() As Boolean
            Return ((Not Me.Minimum.HasValue) AndAlso
                    (Not Me.Maximum.HasValue) AndAlso
                    (Not Me.Standard.HasValue) AndAlso
                    (Not Me.Step.HasValue) AndAlso
                    (Not Me.Warning.HasValue))
        End Function

#End Region

    End Class

End Namespace
