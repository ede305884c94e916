Imports VALRIVIA.Framework

Namespace Entity
    ''' <summary>
    ''' 冷却能力内数コレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CaloricNotationCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of CaloricNotationEntity)

        ''' <summary>
        ''' This creates an empty collection.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' 冷却能力内数エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CaloricNotationEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements System.IComparable, System.IComparable(Of CaloricNotationEntity), System.IEquatable(Of CaloricNotationEntity)

        ''' <summary>
        ''' Kwh and Btuh are stored independently. Nothing here converts one into the other or keeps
        ''' them consistent, so both must be set.
        ''' </summary>
        Private _kwh As Double
        Private _btuh As Double

        ''' <summary>
        ''' 値（kｗh）
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Kwh() As Double
            Get
                Return _kwh
            End Get
            Set(ByVal value As Double)
                _kwh = value
            End Set
        End Property

        ''' <summary>
        ''' 値（Btu/h）
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Btuh() As Double
            Get
                Return _btuh
            End Get
            Set(ByVal value As Double)
                _btuh = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

#Region "IComparable"
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>比較結果</returns>
        ''' <remarks>
        ''' 自分が obj より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Nothing or another type raises ArgumentException.
            If (TypeOf (obj) Is CaloricNotationEntity) = False Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(CType(obj, CaloricNotationEntity))
        End Function
#End Region

#Region "IComparable(Of CaloricNotationEntity)"
        ''' <summary>
        ''' 自分と他の CaloricNotationEntity オブジェクトと比較するメソッド
        ''' </summary>
        ''' <param name="other">比較対象の CaloricNotationEntity オブジェクト</param>
        ''' <returns>
        ''' 自分が other より小さい場合は 0 より小さい数、大きい場合は 0 より大きい数、等しい場合は 0 を返します。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As CaloricNotationEntity) As Integer Implements IComparable(Of CaloricNotationEntity).CompareTo
            ' A Nothing argument raises ArgumentNullException.
            If (other Is Nothing) Then
                Throw New ArgumentNullException("other")
            End If
        End Function
#End Region

#Region "IEquatable(Of CaloricNotationEntity)"
        ''' <param name="obj">比較対象オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and other types return False before DirectCast, so the cast cannot throw.
            If (TypeOf (obj) Is CaloricNotationEntity) = False Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, CaloricNotationEntity))
        End Function

        ''' <summary>
        ''' 自分と他の CaloricNotationEntity オブジェクトと等しいか？
        ''' </summary>
        ''' <param name="other">比較対象の CaloricNotationEntity オブジェクト</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal other As CaloricNotationEntity) As Boolean Implements System.IEquatable(Of CaloricNotationEntity).Equals
            If (other Is Nothing) Then
                Return False
            End If
            ' Both values use exact Double equality. Double.Equals treats NaN as equal to NaN, so
            ' two NaN entries are equal.
            Return _
                _kwh.Equals(other.Kwh) And _
                _btuh.Equals(other.Btuh)
        End Function

        ''' <summary>
        ''' ハッシュコードを返します。
        ''' </summary>
        ''' <returns>ハッシュコード</returns>
        Public Overrides Function GetHashCode() As Integer
            ' The hash XORs the two double hashes. Swapped Kwh and Btuh values hash alike, and
            ' Equals separates them.
            Return _kwh.GetHashCode Xor _
                   _btuh.GetHashCode
        End Function

        ''' <summary>
        ''' x と y が等しいか比較します。
        ''' </summary>
        ''' <param name="x">CaloricNotation オブジェクト</param>
        ''' <param name="y">CaloricNotation オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Shared Operator =(ByVal x As CaloricNotationEntity, ByVal y As CaloricNotationEntity) As Boolean
            ' Two Nothing operands are equal, and a Nothing left operand is never dereferenced.
            If (Object.ReferenceEquals(x, Nothing)) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' x と y が等しくないか比較します。
        ''' </summary>
        ''' <param name="x">CaloricNotation オブジェクト</param>
        ''' <param name="y">CaloricNotation オブジェクト</param>
        ''' <returns>判定結果</returns>
        Public Shared Operator <>(ByVal x As CaloricNotationEntity, ByVal y As CaloricNotationEntity) As Boolean
            ' This is defined through "=" so the two operators cannot disagree.
            Return Not (x = y)
        End Operator
#End Region
    End Class
End Namespace
