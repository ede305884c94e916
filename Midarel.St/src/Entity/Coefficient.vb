Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

Namespace Entity

    'コレクション
    Public Class CoefficientCollection
        Inherits GenericCollection(Of CoefficientEntity)

#Region "Const"

        'デフォルト値
        Private Const DefaultValue As Double = 1.0

#End Region

#Region "Methods"

        '指定された乾球・湿球温度から適応値を返す
        Public Function GetValue(ByVal dry As Double, ByVal wet As Double) As Double

            ' Returned when the list is empty or no entry lies at or below both temperatures, so
            ' the coefficient then has no effect.
            Dim result As Double = DefaultValue

            ' Walks the entries in stored order and overwrites result on each match, so the last
            ' matching entry wins, not the closest one. With (Dry 20, Wet 14, 0.9) followed by
            ' (Dry 25, Wet 18, 0.8), the input 27/19 returns 0.8, 22/19 returns 0.9, and 18/19
            ' returns 1.0.
            For Each ent As CoefficientEntity In Me
                ' Both thresholds are inclusive and both must hold: an entry with Dry 20 matches
                ' dry = 20 exactly, but not if its Wet is above the wet input.
                If ent.Dry <= dry AndAlso
                   ent.Wet <= wet Then
                    result = ent.Value
                End If
            Next

            Return result
        End Function

#End Region

    End Class

    '係数
    Public Class CoefficientEntity
        Inherits AbstractEntity
        Implements IComparable, IComparable(Of CoefficientEntity), IEquatable(Of CoefficientEntity)

#Region "Properties"

        '乾球温度
        Private _dry As Double
        ''' <summary>
        ''' Dry, Wet and Value are written as XML attributes with these exact names.
        ''' </summary>
        <Xml.Serialization.XmlAttribute("Dry")> _
        Public Property Dry() As Double
            Get
                Return _dry
            End Get
            Set(ByVal value As Double)
                _dry = value
            End Set
        End Property

        '湿球温度
        Private _wet As Double
        <Xml.Serialization.XmlAttribute("Wet")> _
        Public Property Wet() As Double
            Get
                Return _wet
            End Get
            Set(ByVal value As Double)
                _wet = value
            End Set
        End Property

        '係数
        Private _value As Double
        <Xml.Serialization.XmlAttribute("Value")> _
        Public Property Value() As Double
            Get
                Return _value
            End Get
            Set(ByVal value As Double)
                _value = value
            End Set
        End Property
#End Region

        'メンバーの初期化
        Public Sub New()
            ' A new entry has coefficient 0.0, not the 1.0 used by GetValue when nothing matches.
            Dry = 0
            Wet = 0
            Value = 0.0
        End Sub

#Region "IComparable"

        'IComparable.CompareTo の実装
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            If Not TypeOf obj Is CoefficientEntity Then Throw New ArgumentException("obj")
            Return Me.CompareTo(DirectCast(obj, CoefficientEntity))
        End Function

        'IComparable(Of CoefficientEntity).CompareTo の実装
        Public Function CompareTo(ByVal other As CoefficientEntity) As Integer Implements IComparable(Of CoefficientEntity).CompareTo
            If other Is Nothing Then Throw New ArgumentNullException("other")
            ' Orders by Dry and then by Wet; Value is ignored. After sorting this way, the last
            ' match in GetValue is the matching entry with the highest Dry, and the highest Wet
            ' among equal Dry values.
            If Not Me.Dry = other.Dry Then Return Me.Dry.CompareTo(other.Dry)
            Return Me.Wet.CompareTo(other.Wet)
        End Function

#End Region

#Region "IEquatable"

        'Equals のオーバーライド
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is CoefficientEntity Then Return False
            Return Me.Equals(DirectCast(obj, CoefficientEntity))
        End Function

        'IEquatable(Of CoefficientEntity).Equals の実装
        Public Overloads Function Equals(ByVal other As CoefficientEntity) As Boolean Implements IEquatable(Of CoefficientEntity).Equals
            If other Is Nothing Then Return False
            ' All three fields must match, including Value, although CompareTo ignores Value.
            Return Me.Dry.Equals(other.Dry) And
                   Me.Wet.Equals(other.Wet) And
                   Me.Value.Equals(other.Value)
        End Function

        'GetHashCode のオーバーライド
        Public Overrides Function GetHashCode() As Integer
            ' Uses the same three fields as Equals, so equal entries hash alike.
            Return Dry.GetHashCode Xor
                   Wet.GetHashCode Xor
                   Value.GetHashCode
        End Function

        'Operator ==
        Public Shared Operator =(ByVal x As CoefficientEntity, ByVal y As CoefficientEntity) As Boolean
            ' Nothing equals only Nothing; otherwise the typed Equals decides.
            If x Is Nothing Then
                Return (y Is Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        'Operator <>
        Public Shared Operator <>(ByVal x As CoefficientEntity, ByVal y As CoefficientEntity) As Boolean
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
