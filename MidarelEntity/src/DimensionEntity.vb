Imports VALRIVIA.Framework

''' <summary>
''' 管径サイズのエンティティーデータです。
''' </summary>
''' <remarks></remarks>
Public Class DimensionEntity
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of DimensionEntity), IEquatable(Of DimensionEntity)

#Region " プロパティー"
    ''' <summary>
    ''' 幅を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Size() As Double

    ''' <summary>
    ''' 長さを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Length() As Double

#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Size and length both start at 0.
        Me.New(0, 0)

    End Sub

    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    ''' <param name="size">幅</param>
    ''' <param name="length">長さ</param>
    ''' <remarks></remarks>
    Public Sub New( _
        ByVal size As Double, _
        ByVal length As Double)

        Me.Size = size
        Me.Length = length

    End Sub

#End Region

#Region " 複製 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DimensionEntity
        ' Size and Length are both Double, so no field holds a reference that the copy could
        ' share.
        Return DirectCast(Me.ShallowClone, DimensionEntity)

    End Function
#End Region

#Region " IComparable インターフェイスの実装 "
    ''' <summary>
    ''' 現在のインスタンスを指定したオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="obj">比較する <see cref="DimensionEntity"/></param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="obj"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="obj"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="obj"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="System.ArgumentException"><paramref name="obj"/> が異なる型のオブジェクトである場合にスローされます。</exception>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer _
        Implements System.IComparable.CompareTo
        ' Nothing fails the TypeOf test as well and throws ArgumentException.
        If TypeOf obj Is DimensionEntity Then
            Return Me.CompareTo(DirectCast(obj, DimensionEntity))
        Else
            Throw New ArgumentException("obj")
        End If

    End Function

    ''' <summary>
    ''' 現在のインスタンスを同じ型の別のオブジェクトと比較し、相対順序を示す整数を返します。
    ''' </summary>
    ''' <param name="other">比較する <see cref="DimensionEntity"/></param>
    ''' <returns>
    ''' 並べ替え順序における現在のインスタンスと値の相対的な位置を示す符号付き数。
    ''' 戻り値の意味は次のとおりです。
    ''' 値内容
    ''' 負よりも小さい値現在のインスタンスは <paramref name="other"/> より前に置かれます。
    ''' 0現在のインスタンスは <paramref name="other"/> と同じ位置に置かれます。
    ''' 0よりも大きい値現在のインスタンスは <paramref name="other"/> より後ろに置かれます。
    ''' </returns>
    ''' <exception cref="ArgumentNullException"><paramref name="other"/> が Nothing 参照である場合にスローされます。</exception>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal other As DimensionEntity) As Integer _
        Implements System.IComparable(Of DimensionEntity).CompareTo

        If other Is Nothing Then
            Throw New System.ArgumentNullException("other")
        Else
            ' Orders by Size only. Two entries with equal Size but different Length compare as
            ' 0 while Equals returns False, so a sort leaves their relative order open.
            Return Me.Size.CompareTo(other.Size)
        End If

    End Function

#End Region

#Region " IEquatable インターフェイスの実装 "
    ''' <summary>
    ''' 指定されたオブジェクトが、現在のオブジェクトに等しいかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="obj">現在のオブジェクトと比較するオブジェクト。</param>
    ''' <returns>指定されたオブジェクトと現在のオブジェクトが等しい場合は <c>True</c>、等しくない場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is DimensionEntity Then
            Return Me.Equals(DirectCast(obj, DimensionEntity))
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' 指定されたオブジェクトが、現在のオブジェクトに等しいかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="other">現在のオブジェクトと比較するオブジェクト。</param>
    ''' <returns>指定されたオブジェクトと現在のオブジェクトが等しい場合は <c>True</c>、等しくない場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overloads Function Equals(ByVal other As DimensionEntity) As Boolean _
        Implements System.IEquatable(Of DimensionEntity).Equals

        If other Is Nothing Then
            Return False
        Else
            ' Both Size and Length must match. Double.Equals treats NaN as equal to NaN,
            ' unlike the = operator on Double.
            Return Me.Size.Equals(other.Size) _
                And Me.Length.Equals(other.Length)
        End If

    End Function

    ''' <summary>
    ''' 現在のオブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>ハッシュ コードを返します。</returns>
    ''' <remarks>このハッシュ値を使って、オブジェクトをハッシュ テーブルに格納して下さい。</remarks>
    Public Overrides Function GetHashCode() As Integer
        ' XOR of the two hash codes, consistent with Equals: equal Size and Length always give
        ' equal hashes.
        Return Me.Size.GetHashCode() _
            Xor Me.Length.GetHashCode()
    End Function

#End Region

#Region " == <>"
    ''' <summary>
    ''' 指定されたオブジェクトが等しいかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="x">比較するオブジェクト</param>
    ''' <param name="y">比較されるオブジェクト</param>
    ''' <returns>指定されたオブジェクトが等しい場合は <c>True</c>、等しくない場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator =( _
        ByVal x As DimensionEntity, _
        ByVal y As DimensionEntity) As Boolean

        ' ReferenceEquals is used because = on two DimensionEntity values would call this
        ' operator again. Nothing equals only Nothing. An instance compared with Nothing goes
        ' to Equals, which returns False.
        If Object.ReferenceEquals(x, Nothing) Then
            Return Object.ReferenceEquals(y, Nothing)
        Else
            Return x.Equals(y)
        End If

    End Operator

    ''' <summary>
    ''' 指定されたオブジェクトが等しくないかどうかを示す値を返します。
    ''' </summary>
    ''' <param name="x">比較するオブジェクト</param>
    ''' <param name="y">比較されるオブジェクト</param>
    ''' <returns>指定されたオブジェクトが等しくない場合は <c>True</c>、等しい場合は <c>False</c>。</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator <>( _
        ByVal x As DimensionEntity, _
        ByVal y As DimensionEntity) As Boolean

        ' Defined through = so the two operators can never disagree.
        Return Not (x = y)

    End Operator

#End Region

End Class
