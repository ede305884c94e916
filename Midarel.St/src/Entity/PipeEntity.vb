Imports System.Xml.Serialization


Namespace Entity

    ''' <summary>
    ''' パイプの情報を保持するクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PipeEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable, IComparable(Of PipeEntity), IEquatable(Of PipeEntity)

        ''' <summary>
        ''' 配管名を取得、または設定します。
        ''' </summary>
        ''' <value>配管名</value>
        ''' <returns>配管名</returns>
        ''' <remarks></remarks>
        <XmlAttribute()> _
        Public Property Name() As String = String.Empty

        ''' <summary>
        ''' 容量ランクを取得、または設定します。
        ''' </summary>
        ''' <value>容量ランク</value>
        ''' <returns>容量ランク</returns>
        ''' <remarks></remarks>
        <XmlAttribute()> _
        Public Property CapacityRank() As String = String.Empty

        ''' <summary>
        ''' HPの下限値を取得、または設定します。
        ''' </summary>
        ''' <value>HPの下限値</value>
        ''' <returns>HPの下限値</returns>
        ''' <remarks></remarks>
        Public Property MinHorsePower() As Double = 0

        ''' <summary>
        ''' HPの上限値を取得、または設定します。
        ''' </summary>
        ''' <value>HPの上限値</value>
        ''' <returns>HPの上限値</returns>
        ''' <remarks></remarks>
        Public Property MaxHorsePower() As Double = 0

        ''' <summary>
        ''' ガスを取得、または設定します。
        ''' </summary>
        ''' <value>ガス</value>
        ''' <returns>ガス</returns>
        ''' <remarks></remarks>
        Public Property Gas() As Double = 0

        ''' <summary>
        ''' 吐出を取得、または設定します。
        ''' </summary>
        ''' <value>吐出</value>
        ''' <returns>吐出</returns>
        ''' <remarks></remarks>
        Public Property DisCharge() As Double = 0

        ''' <summary>
        ''' 液を取得、または設定します。
        ''' </summary>
        ''' <value>液</value>
        ''' <returns>液</returns>
        ''' <remarks></remarks>
        Public Property Liquid() As Double = 0

        ''' <summary>
        ''' バランスを取得、または設定します。
        ''' </summary>
        ''' <value>バランス</value>
        ''' <returns>バランス</returns>
        ''' <remarks></remarks>
        Public Property Balance() As Double = 0

        ''' <summary>
        ''' 相当長さの下限値を取得、または設定します。
        ''' </summary>
        ''' <value>相当長さの下限値</value>
        ''' <returns>相当長さの下限値</returns>
        ''' <remarks></remarks>
        Public Property MinLength() As Double = 0

        ''' <summary>
        ''' 相当長さの上限値を取得、または設定します。
        ''' </summary>
        ''' <value>相当長さの上限値</value>
        ''' <returns>相当長さの上限値</returns>
        ''' <remarks></remarks>
        Public Property MaxLength() As Double = 0

        ''' <summary>
        ''' 相を取得、または設定します。
        ''' </summary>
        ''' <value>相</value>
        ''' <returns>相</returns>
        ''' <remarks></remarks>
        Public Property PhaseSystem As Midarel.PhaseSystem = Nothing
        '最小外部出力
        Public Property MinOutdoorPower As Double = 0
        '最大外部出力
        Public Property MaxOutdoorPower As Double = 0

        ''' <summary>
        ''' 別の PipeEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="obj">PipeEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Only a PipeEntity is accepted. Any other type, or Nothing, throws ArgumentException.
            If TypeOf obj Is PipeEntity Then
                Return Me.CompareTo(DirectCast(obj, PipeEntity))
            End If
            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 別の PipeEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="other">PipeEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(other As PipeEntity) As Integer Implements System.IComparable(Of PipeEntity).CompareTo
            ' Nothing is rejected instead of being sorted first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Pipes are ordered by Name, then by CapacityRank, using culture-sensitive string
            ' comparison. Ranks are strings, so "10" sorts before "9".
            If Not Me.Name.Equals(other.Name) Then
                Return Me.Name.CompareTo(other.Name)
            Else
                Return Me.CapacityRank.CompareTo(other.CapacityRank)
            End If
        End Function

        ''' <summary>
        ''' 現在のオブジェクトが、指定されたオブジェクトと等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="obj">比較対象のオブジェクト。</param>
        ''' <returns>
        ''' 現在のオブジェクトが指定されたオブジェクトと等しい場合、True。<br/>
        ''' さもなければ、False。
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(obj As Object) As Boolean
            ' Nothing and other types give False, not an exception.
            If Not (TypeOf obj Is PipeEntity) Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, PipeEntity))
        End Function

        ''' <summary>
        ''' 現在のオブジェクトが、指定されたオブジェクトと等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="obj">比較対象のオブジェクト。</param>
        ''' <returns>
        ''' 現在のオブジェクトが指定されたオブジェクトと等しい場合、True。<br/>
        ''' さもなければ、False。
        ''' </returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(other As PipeEntity) As Boolean Implements System.IEquatable(Of PipeEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Equality checks all thirteen fields, so two pipes that sort as equal by name and
            ' rank can still be unequal. Plain And evaluates every operand.
            Return Me.Name.Equals(other.Name) And _
                   Me.CapacityRank.Equals(other.CapacityRank) And _
                   Me.MinHorsePower.Equals(other.MinHorsePower) And _
                   Me.MaxHorsePower.Equals(other.MaxHorsePower) And _
                   Me.Gas.Equals(other.Gas) And _
                   Me.DisCharge.Equals(other.DisCharge) And _
                   Me.Liquid.Equals(other.Liquid) And _
                   Me.Balance.Equals(other.Balance) And _
                   Me.MinLength.Equals(other.MinLength) And _
                   Me.MaxLength.Equals(other.MaxLength) And _
                   Me.PhaseSystem.Equals(other.PhaseSystem) And _
                   Me.MinOutdoorPower.Equals(other.MinOutdoorPower) And _
                   Me.MaxOutdoorPower.Equals(other.MaxOutdoorPower)
        End Function

        ''' <summary>
        ''' ハッシュ関数として機能します。
        ''' </summary>
        ''' <returns>ハッシュ値。</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer

            ' The hash uses the same fields as Equals, so equal pipes get equal hashes. XOR
            ' ignores order: swapping MinLength 5 and MaxLength 10 gives the same hash. Changing
            ' any field changes the hash, so the entity must not change while it is a key in a set
            ' or dictionary.
            Return Me.Name.GetHashCode Xor _
                   Me.CapacityRank.GetHashCode Xor _
                   Me.MinHorsePower.GetHashCode Xor _
                   Me.MaxHorsePower.GetHashCode Xor _
                   Me.Gas.GetHashCode Xor _
                   Me.DisCharge.GetHashCode Xor _
                   Me.Liquid.GetHashCode Xor _
                   Me.Balance.GetHashCode Xor _
                   Me.MinLength.GetHashCode Xor _
                   Me.MaxLength.GetHashCode Xor _
                   Me.PhaseSystem.GetHashCode Xor _
                   Me.MinOutdoorPower.GetHashCode Xor _
                   Me.MaxOutdoorPower.GetHashCode
        End Function

        ''' <summary>
        ''' 指定されたオブジェクトの値が等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="x">比較対象のオブジェクト。</param>
        ''' <param name="y">比較対象のオブジェクト。</param>
        ''' <returns>2つのオブジェクトの値が等しい場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Shared Operator =(x As PipeEntity, y As PipeEntity) As Boolean
            ' ReferenceEquals is used so that this check does not call the operator again. A
            ' Nothing on the left equals only a Nothing on the right.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            Else
                Return x.Equals(y)
            End If
        End Operator

        ''' <summary>
        ''' 指定されたオブジェクトの値が異なるかどうかを判断します。
        ''' </summary>
        ''' <param name="x">比較対象のオブジェクト。</param>
        ''' <param name="y">比較対象のオブジェクト。</param>
        ''' <returns>2つのオブジェクトの値が異なる場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Shared Operator <>(x As PipeEntity, y As PipeEntity) As Boolean
            ' Defining this as the negation of = keeps the two operators in agreement.
            Return Not (x = y)
        End Operator

    End Class

End Namespace
