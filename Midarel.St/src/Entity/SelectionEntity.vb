Imports Midarel.Common.Util
Imports VALRIVIA.Framework

Namespace Entity

    ''' <summary>
    ''' A selection rule. IsMatch decides whether it applies, and the rate methods give connection
    ''' ratio limits that an appendix can override.
    ''' </summary>
    Public Class SelectionEntity
        Inherits AbstractEntity

        ''' <summary>
        ''' Chains to the main constructor, so a rule built without arguments still gets Name "*",
        ''' Difference 0 and Maximum 0.
        ''' </summary>
        Public Sub New()
            Me.New(0, 0)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="SelectionEntity"/> class.
        ''' </summary>
        ''' <param name="difference">The difference.</param>
        ''' <param name="maximum">The maximum.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal difference As Double, ByVal maximum As Integer)
            ' "*" is the wildcard that skips the capacity name test. Any other Name is used as a
            ' regular expression, not as a literal.
            Me.Name = "*"
            Me.Difference = difference
            Me.Maximum = maximum
        End Sub

        ''' <summary>
        ''' Gets or sets the name.
        ''' </summary>
        ''' <value>The name.</value>
        ''' <remarks></remarks>
        Public Property Name As String

        ''' <summary>
        ''' Gets or sets the difference.
        ''' </summary>
        ''' <value>The difference.</value>
        ''' <remarks></remarks>
        Public Property Difference As Double


        ''' <summary>
        ''' Gets or sets the minimum.
        ''' </summary>
        ''' <value>The minimum.</value>
        ''' <remarks></remarks>
        Public Property Minimum As Integer

        ''' <summary>
        ''' Gets or sets the maximum.
        ''' </summary>
        ''' <value>The maximum.</value>
        ''' <remarks></remarks>
        Public Property Maximum As Integer

        ''' <summary>
        ''' Gets or sets the connectable count.
        ''' </summary>
        ''' <value>The connectable count.</value>
        ''' <remarks></remarks>
        Public Property ConnectableCount As Integer?

        ''' <summary>
        ''' Gets or sets a value indicating whether [connected fresh air].
        ''' </summary>
        ''' <value><c>true</c> if [connected fresh air]; otherwise, <c>false</c>.</value>
        ''' <remarks></remarks>
        Public Property ConnectedFreshAir As Boolean? = Nothing

        ''' <summary>
        ''' Gets or sets the air supply type.
        ''' </summary>
        ''' <value>The type.</value>
        ''' <remarks></remarks>
        Public Property ConnectedDuctType As Boolean? = Nothing

        ''' <summary>
        ''' Gets or sets a value indicating whether [connected hot water].
        ''' </summary>
        ''' <value><c>true</c> if [connected hot water]; otherwise, <c>false</c>.</value>
        ''' <remarks></remarks>
        Public Property ConnectedHotWater As Boolean? = Nothing

        ''' <summary>
        ''' Gets or sets the connected rate.
        ''' </summary>
        ''' <value>The connected rate.</value>
        ''' <remarks></remarks>
        Public Property ConnectedRate As Range?

        ''' <summary>
        ''' Gets the appendixes.
        ''' </summary>
        ''' <value>The appendixes.</value>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Appendix", GetType(SelectionAppendix))>
        Public ReadOnly Property Appendixes As New SelectionAppendixCollection

        ''' <summary>
        ''' Determines whether the condition is match or not.
        ''' </summary>
        ''' <param name="capacityName">Name of the capacity.</param>
        ''' <param name="connectedFreshAir">if set to <c>true</c> [connected fresh air].</param>
        ''' <param name="connectedDuctType">Type of the connected air supply.</param>
        ''' <param name="connectedHotWater">if set to <c>true</c> [connected hot water].</param>
        ''' <param name="connectedRate">The connected rate.</param>
        ''' <param name="difference">The difference.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsMatch(ByVal capacityName As String,
                                ByVal connectedFreshAir As Boolean,
                                ByVal connectedDuctType As Boolean,
                                ByVal connectedHotWater As Boolean,
                                ByVal connectedRate As Integer,
                                ByVal difference As Double) As Boolean

            ' Name must not be Nothing here.
            If Not Me.Name.Equals("*") Then
                ' The pattern may match anywhere in capacityName unless it is anchored with ^ and
                ' $. For example, "P80" also matches "P800".
                If Not Text.RegularExpressions.Regex.IsMatch(capacityName, Me.Name) Then
                    Return False
                End If
            End If

            ' A filter left as Nothing accepts any value. A filter that is set must equal the
            ' argument exactly.
            If Me.ConnectedFreshAir IsNot Nothing Then
                If Me.ConnectedFreshAir <> connectedFreshAir Then
                    Return False
                End If
            End If

            If Me.ConnectedDuctType IsNot Nothing Then
                If Me.ConnectedDuctType <> connectedDuctType Then
                    Return False
                End If
            End If

            If Me.ConnectedHotWater IsNot Nothing Then
                If Me.ConnectedHotWater <> connectedHotWater Then
                    Return False
                End If
            End If

            ' The lower bound is exclusive and the upper bound inclusive. With Minimum 50 and
            ' Maximum 100, 51 through 100 pass and 50 fails.
            If Me.ConnectedRate IsNot Nothing Then
                If Not (Me.ConnectedRate.Value.Minimum < connectedRate AndAlso connectedRate <= Me.ConnectedRate.Value.Maximum) Then
                    Return False
                End If
            End If

            ' A Difference of 0 turns this test off. Otherwise the argument must be strictly
            ' greater, so a rule of 2.5 rejects exactly 2.5.
            Return Me.Difference = 0 OrElse difference > Me.Difference
        End Function

#Region "Get Ratio Rule"
        ''' <summary>
        ''' Only the first appendix whose IsProfessional is unset or equal to isProfessional is
        ''' used, and later ones are ignored. The constructors never set Minimum, so it is 0 unless
        ''' assigned.
        ''' </summary>
        Public Function GetMinimumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal isProfessional As Boolean) As Integer
            For Each ap As SelectionAppendix In Me.Appendixes
                If ap.IsProfessional IsNot Nothing AndAlso ap.IsProfessional <> isProfessional Then
                    Continue For
                End If

                ' Minimum is passed as the value the appendix falls back to.
                Return ap.GetMinimumRateOrDefault(connectedCapacities, Me.Minimum)
            Next

            Return Me.Minimum
        End Function

        ''' <summary>
        ''' Selects the appendix the same way as GetMinimumRateOrDefault, with Maximum as the
        ''' fallback.
        ''' </summary>
        Public Function GetMaximumRateOrDefault(ByVal connectedCapacities As IEnumerable(Of IndoorCapacityRank), ByVal isProfessional As Boolean) As Integer
            For Each ap As SelectionAppendix In Me.Appendixes
                If ap.IsProfessional IsNot Nothing AndAlso ap.IsProfessional <> isProfessional Then
                    Continue For
                End If

                Return ap.GetMaximumRateOrDefault(connectedCapacities, Me.Maximum)
            Next

            Return Me.Maximum
        End Function
#End Region
    End Class


    ''' <summary>
    ''' A running sum that skips zeros but counts them, so a zero total can be told apart from
    ''' "nothing added". As a Structure it is copied on assignment, and the operators leave their
    ''' operands unchanged.
    ''' </summary>
    Public Structure SummaryValueEntity
        Implements ICloneable

        ''' <summary>
        ''' Initializes a new instance of the <see cref="SummaryValueEntity"/> class.
        ''' </summary>
        ''' <param name="startValue">The start value.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal startValue As Double)
            ' Fields start at zero, so a start value of 0 gives Value 0 with IsZeroAdded True.
            Add(startValue)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="SummaryValueEntity"/> class.
        ''' </summary>
        ''' <param name="startValueCollection">The start value collection.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal startValueCollection As IEnumerable(Of Double))
            ' For example, {0, 2, 3} gives Value 5 and IsZeroAdded True. An empty collection gives
            ' 0 with IsZeroAdded False.
            AddRange(startValueCollection)
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="SummaryValueEntity"/> class.
        ''' </summary>
        ''' <param name="startValue">The start value.</param>
        ''' <param name="zeroCount">The zero count.</param>
        ''' <remarks></remarks>
        Private Sub New(ByVal startValue As Double, ByVal zeroCount As Integer)
            ' Sets both fields directly so that a copy keeps the zero count.
            _value = startValue
            _zeroCount = zeroCount
        End Sub

        Private _value As Double
        ''' <summary>
        ''' Gets the value.
        ''' </summary>
        ''' <value>The value.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property Value As Double
            Get
                Return _value
            End Get
        End Property


        Private _zeroCount As Integer
        ''' <summary>
        ''' Gets a value indicating whether this instance is zero added.
        ''' </summary>
        ''' <value><c>true</c> if this instance is zero added; otherwise, <c>false</c>.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property IsZeroAdded As Boolean
            Get
                ' Stays True once any zero was added, even if non-zero values follow.
                Return _zeroCount > 0
            End Get
        End Property

        ''' <summary>
        ''' Adds the specified value.
        ''' </summary>
        ''' <param name="value">The value.</param>
        ''' <remarks></remarks>
        Public Sub Add(ByVal value As Double)
            ' The comparison is exact, so a tiny value such as 1E-300 is summed instead of
            ' counted.
            If value = 0 Then
                _zeroCount += 1
                Return
            End If

            _value += value
        End Sub

        ''' <summary>
        ''' Adds the specified values.
        ''' </summary>
        ''' <param name="values">The values.</param>
        ''' <remarks></remarks>
        Public Sub AddRange(ByVal values As IEnumerable(Of Double))
            For Each Val As Double In values
                Me.Add(Val)
            Next
        End Sub

        Public Sub AddRange(ByVal ParamArray values() As Double)
            Me.AddRange(DirectCast(values, IEnumerable(Of Double)))
        End Sub

        ''' <summary>
        ''' Returns a <see cref="System.String"/> that represents this instance.
        ''' </summary>
        ''' <returns>A <see cref="System.String"/> that represents this instance.</returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return _value.ToString()
        End Function

        ''' <summary>
        ''' 調用者と呼出元のデータを持つインスタンスを生成する。
        ''' </summary>
        ''' <returns>生成したインスタンス</returns>
        ''' <remarks>データだけを持つため、シャローコピーでOK</remarks>
        Public Function Clone() As SummaryValueEntity
            Return DirectCast(Me.ICloneableObject_Clone(), SummaryValueEntity)
        End Function

        ''' <summary>
        ''' 調用者と呼出元のデータを持つインスタンスを生成する。
        ''' </summary>
        ''' <returns>生成したインスタンス</returns>
        ''' <remarks>データだけを持つため、シャローコピーでOK</remarks>
        Private Function ICloneableObject_Clone() As Object Implements ICloneable.Clone
            ' Copies the zero count as well, so IsZeroAdded carries over to the result.
            Return New SummaryValueEntity(Me._value, Me._zeroCount)
        End Function

        ''' <summary>
        ''' Implements the operator +.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator +(ByVal x As SummaryValueEntity, ByVal y As Double) As SummaryValueEntity
            If Object.ReferenceEquals(x, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator +: Null x")
            End If

            Dim retObj As SummaryValueEntity = x.Clone()
            ' Adding 0 only raises the zero count. Value 5 plus 0 gives Value 5 with IsZeroAdded
            ' True.
            retObj.Add(y)

            Return retObj
        End Operator

        ''' <summary>
        ''' Implements the operator +.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator +(ByVal x As SummaryValueEntity, ByVal y As SummaryValueEntity) As SummaryValueEntity
            If Object.ReferenceEquals(x, Nothing) OrElse Object.ReferenceEquals(y, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator +: Argument is Null")
            End If

            Dim retObj As SummaryValueEntity = x.Clone()
            ' Only y.Value is added. The result is flagged as zero-added from y only when y.Value
            ' is 0, and y's own zero count is dropped.
            retObj.Add(y.Value)

            Return retObj
        End Operator


        ''' <summary>
        ''' Implements the operator -.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator -(ByVal x As SummaryValueEntity, ByVal y As SummaryValueEntity) As SummaryValueEntity
            If Object.ReferenceEquals(x, Nothing) OrElse Object.ReferenceEquals(y, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator -: Argument is Null.")
            End If

            Dim retObj As SummaryValueEntity = x.Clone()
            ' Subtracting a y whose Value is 0 sets the zero flag. 5 minus 5 gives Value 0 without
            ' setting it.
            retObj.Add(-y.Value)

            Return retObj
        End Operator


        ''' <summary>
        ''' Implements the operator &lt;.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator <(ByVal x As SummaryValueEntity, ByVal y As Double) As Boolean
            If Object.ReferenceEquals(x, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator <: Argument is Null.")
            End If

            ' Comparisons use Value only, and the zero count plays no part.
            Return x.Value < y
        End Operator

        ''' <summary>
        ''' Implements the operator &lt;.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator <(ByVal x As SummaryValueEntity, ByVal y As SummaryValueEntity) As Boolean
            If Object.ReferenceEquals(x, Nothing) OrElse Object.ReferenceEquals(y, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator <: Argument is Null.")
            End If

            Return x.Value < y.Value
        End Operator


        ''' <summary>
        ''' Implements the operator &gt;.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator >(ByVal x As SummaryValueEntity, ByVal y As Double) As Boolean
            If Object.ReferenceEquals(x, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator <: Argument is Null.")
            End If

            Return x.Value > y
        End Operator

        ''' <summary>
        ''' Implements the operator &gt;.
        ''' </summary>
        ''' <param name="x">The x.</param>
        ''' <param name="y">The y.</param>
        ''' <returns>The result of the operator.</returns>
        ''' <remarks></remarks>
        Public Shared Operator >(ByVal x As SummaryValueEntity, ByVal y As SummaryValueEntity) As Boolean
            If Object.ReferenceEquals(x, Nothing) OrElse Object.ReferenceEquals(y, Nothing) Then
                Throw New ArgumentNullException("SummaryValueEntity Operator <: Argument is Null.")
            End If

            Return x.Value > y.Value
        End Operator
    End Structure

End Namespace
