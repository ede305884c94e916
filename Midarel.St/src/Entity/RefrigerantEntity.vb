Namespace Entity

    ''' <summary>
    ''' 冷媒の情報を保持するクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RefrigerantEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable, IComparable(Of RefrigerantEntity), IEquatable(Of RefrigerantEntity)

        ''' <summary>
        ''' パイプサイズを取得、または設定します。
        ''' </summary>
        ''' <value>パイプサイズ</value>
        ''' <returns>パイプサイズ</returns>
        ''' <remarks></remarks>
        Public Property PipeSize() As Double = 0

        ''' <summary>
        ''' 数量を取得、または設定します。
        ''' </summary>
        ''' <value>数量</value>
        ''' <returns>数量</returns>
        ''' <remarks></remarks>
        Public Property Quantity() As Double = 0

        ''' <summary>
        ''' 別の RefrigerantEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="obj">RefrigerantEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            ' Only a RefrigerantEntity is accepted. Any other type, or Nothing, throws
            ' ArgumentException.
            If TypeOf obj Is RefrigerantEntity Then
                Return Me.CompareTo(DirectCast(obj, RefrigerantEntity))
            End If
            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 別の RefrigerantEntity オブジェクトと比較します。
        ''' </summary>
        ''' <param name="other">RefrigerantEntity オブジェクト。</param>
        ''' <returns>
        ''' x が y より大きい場合、正の数。<br/>
        ''' x が y に等しい場合、0。<br/>
        ''' x が y より小さい場合、負の数。
        ''' </returns>
        ''' <remarks></remarks>
        Public Function CompareTo(other As RefrigerantEntity) As Integer Implements System.IComparable(Of RefrigerantEntity).CompareTo
            ' Nothing is rejected instead of being sorted first.
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Pipe sizes are compared exactly, so any difference in size gives a non-zero result.
            Return Me.PipeSize.CompareTo(other.PipeSize)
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
            If Not (TypeOf obj Is RefrigerantEntity) Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, RefrigerantEntity))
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
        Public Overloads Function Equals(other As RefrigerantEntity) As Boolean Implements System.IEquatable(Of RefrigerantEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Equality also requires the same Quantity, so a CompareTo result of 0 does not mean
            ' Equals is True.
            Return Me.PipeSize.Equals(other.PipeSize) And _
                   Me.Quantity.Equals(other.Quantity)
        End Function

        ''' <summary>
        ''' ハッシュ関数として機能します。
        ''' </summary>
        ''' <returns>ハッシュ値。</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer

            ' XOR ignores order, so size 2 with quantity 6.35 hashes the same as size 6.35 with
            ' quantity 2.
            Return Me.PipeSize.GetHashCode Xor _
                   Me.Quantity.GetHashCode
        End Function

        ''' <summary>
        ''' 指定されたオブジェクトの値が等しいかどうかを判断します。
        ''' </summary>
        ''' <param name="x">比較対象のオブジェクト。</param>
        ''' <param name="y">比較対象のオブジェクト。</param>
        ''' <returns>2つのオブジェクトの値が等しい場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Shared Operator =(x As RefrigerantEntity, y As RefrigerantEntity) As Boolean
            ' ReferenceEquals avoids calling the operator again. Two Nothings are equal.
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
        Public Shared Operator <>(x As RefrigerantEntity, y As RefrigerantEntity) As Boolean
            ' Defining this as the negation of = keeps the two operators in agreement.
            Return Not (x = y)
        End Operator

    End Class

End Namespace
