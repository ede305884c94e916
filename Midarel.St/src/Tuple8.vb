''' <summary>
''' 8つの値を持つタプルクラス
''' </summary>
''' <typeparam name="T1">1番目の要素の型</typeparam>
''' <typeparam name="T2">2番目の要素の型</typeparam>
''' <typeparam name="T3">3番目の要素の型</typeparam>
''' <typeparam name="T4">4番目の要素の型</typeparam>
''' <typeparam name="T5">5番目の要素の型</typeparam>
''' <typeparam name="T6">6番目の要素の型</typeparam>
''' <typeparam name="T7">7番目の要素の型</typeparam>
''' <typeparam name="TRest">TRest型(Tupleクラスもしくは任意の型)</typeparam>
<Serializable()>
Public NotInheritable Class Tuple(Of T1, T2, T3, T4, T5, T6, T7, TRest)
    Implements IStructuralComparable, IStructuralEquatable, IComparable
    ''' <summary>
    ''' 1番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property
    ''' <summary>
    ''' The eight fields are ReadOnly and are set only in the constructor, so an instance never
    ''' changes after it is created. This keeps the result of GetHashCode stable while the tuple is
    ''' held in a dictionary or set.
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' 2番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item2() As T2
        Get
            Return _item2
        End Get
    End Property
    Private ReadOnly _item2 As T2
    ''' <summary>
    ''' 3番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item3() As T3
        Get
            Return _item3
        End Get
    End Property
    Private ReadOnly _item3 As T3
    ''' <summary>
    ''' 4番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item4() As T4
        Get
            Return _item4
        End Get
    End Property
    Private ReadOnly _item4 As T4
    ''' <summary>
    ''' 5番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item5() As T5
        Get
            Return _item5
        End Get
    End Property
    Private ReadOnly _item5 As T5
    ''' <summary>
    ''' 6番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item6() As T6
        Get
            Return _item6
        End Get
    End Property
    Private ReadOnly _item6 As T6
    ''' <summary>
    ''' 7番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item7() As T7
        Get
            Return _item7
        End Get
    End Property
    Private ReadOnly _item7 As T7
    ''' <summary>
    ''' 8番目の要素を取得します
    ''' </summary>
    ReadOnly Property Item8() As TRest
        Get
            Return _item8
        End Get
    End Property
    ''' <summary>
    ''' TRest is stored as given, and nothing checks that it is itself a tuple. Equality, hashing
    ''' and ordering treat it as one more value handed to the comparer.
    ''' </summary>
    Private ReadOnly _item8 As TRest
    ''' <summary>
    ''' Tupleの初期化を行います
    ''' </summary>
    ''' <param name="item1">1番目の値</param>
    ''' <param name="item2">2番目の値</param>
    ''' <param name="item3">3番目の値</param>
    ''' <param name="item4">4番目の値</param>
    ''' <param name="item5">5番目の値</param>
    ''' <param name="item6">6番目の値</param>
    ''' <param name="item7">7番目の値</param>
    ''' <param name="item8">8番目の値</param>
    Public Sub New(ByVal item1 As T1, ByVal item2 As T2, ByVal item3 As T3, ByVal item4 As T4, ByVal item5 As T5, ByVal item6 As T6, ByVal item7 As T7, ByVal item8 As TRest)

        ' Values are stored as passed, with no null checks. A Nothing element is allowed and is
        ' left to whatever comparer Equals, GetHashCode or CompareTo later receives.
        _item1 = item1
        _item2 = item2
        _item3 = item3
        _item4 = item4
        _item5 = item5
        _item6 = item6
        _item7 = item7
        _item8 = item8
    End Sub

    'IStructuralEquatable

    ''' <summary>
    ''' 2つのTupleインスタンスが等しいかどうかを判定します
    ''' </summary>
    ''' <param name="obj">Tupleインスタンス</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the structural overload with EqualityComparer(Of Object).Default, so each
        ' element is compared by its own Equals. For example, two separate instances built from
        ' the same eight values are equal.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, EqualityComparer(Of Object).Default)
    End Function

    ''' <summary>
    ''' 2つのTupleインスタンスが等しいかどうかを判定します
    ''' </summary>
    ''' <param name="other">Tupleインスタンス</param>
    ''' <param name="comparer">IEqualityComparer</param>
    Private Function IStructuralEquatable_Equals( _
        ByVal other As Object, _
        ByVal comparer As System.Collections.IEqualityComparer) _
     As Boolean Implements IStructuralEquatable.Equals

        ' Nothing is never equal to an instance, so this returns False rather than throwing.
        If other Is Nothing Then Return False

        ' TryCast accepts only this exact generic instantiation. A tuple holding the same values
        ' under different type arguments yields Nothing here and compares unequal.
        Dim t = TryCast(other, Tuple(Of T1, T2, T3, T4, T5, T6, T7, TRest))

        If t Is Nothing Then Return False

        ' AndAlso stops at the first unequal pair, so later elements are not passed to the
        ' comparer once a mismatch is found.
        Return comparer.Equals(_item1, t._item1) AndAlso comparer.Equals(_item2, t._item2) _
            AndAlso comparer.Equals(_item3, t._item3) AndAlso comparer.Equals(_item4, t._item4) _
             AndAlso comparer.Equals(_item5, t._item5) AndAlso comparer.Equals(_item6, t._item6) _
              AndAlso comparer.Equals(_item7, t._item7) AndAlso comparer.Equals(_item8, t._item8)
    End Function

    ''' <summary>
    ''' Tupleインスタンスのハッシュコードを取得します
    ''' </summary>
    ''' <returns>ハッシュコード</returns>
    Public Overrides Function GetHashCode() As Integer
        ' Uses the same default comparer as Equals, so tuples that Equals reports as equal get the
        ' same hash code, as hash-based collections require.
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(EqualityComparer(Of Object).Default)
    End Function

    ''' <summary>
    ''' Tupleインスタンスのハッシュコードを取得します
    ''' </summary>
    ''' <param name="comparer">IEqualityComparer</param>
    ''' <returns>ハッシュコード</returns>
    Private Function IStructuralEquatable_GetHashCode( _
        ByVal comparer As System.Collections.IEqualityComparer) _
     As Integer Implements IStructuralEquatable.GetHashCode
        ' Each element is hashed with the supplied comparer, and the eight results are merged by
        ' Tuple.CombineHashCodes in order 1 to 8. This comparer must agree with the one given to
        ' Equals, or equal tuples may hash differently.
        Return Tuple.CombineHashCodes(comparer.GetHashCode(_item1), _
                             comparer.GetHashCode(_item2), _
                             comparer.GetHashCode(_item3), _
                             comparer.GetHashCode(_item4), _
                             comparer.GetHashCode(_item5), _
                             comparer.GetHashCode(_item6), _
                             comparer.GetHashCode(_item7), _
                             comparer.GetHashCode(_item8))
    End Function

    'IStructuralComparable

    ''' <summary>
    ''' 2つのTupleインスタンスを比較します
    ''' </summary>
    ''' <param name="obj">他のTupleインスタンス</param>
    ''' <returns>比較結果</returns>
    Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Forwards to the structural version with Comparer(Of Object).Default, so the element
        ' values must be comparable by that comparer.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function

    ''' <summary>
    ''' 2つのTupleインスタンスを比較します
    ''' </summary>
    ''' <param name="other">他のTupleインスタンス</param>
    ''' <param name="comparer">IComparer</param>
    ''' <returns>比較結果</returns>
    Private Function IStructuralComparable_CompareTo( _
        ByVal other As Object, _
        ByVal comparer As System.Collections.IComparer) _
     As Integer Implements IStructuralComparable.CompareTo

        ' Any instance sorts after Nothing, which is why a positive value is returned.
        If other Is Nothing Then Return 1

        Dim t = TryCast(other, Tuple(Of T1, T2, T3, T4, T5, T6, T7, TRest))

        ' Equals returns False for a foreign type, but ordering cannot rank unrelated objects. A
        ' mismatched type therefore raises ArgumentException naming other.
        If t Is Nothing Then
            Throw New ArgumentException( _
                "このインスタンスと other は型が異なっています。", _
                "other")
        End If

        Dim c As Integer = 0

        ' Comparison is lexicographic: the first element pair that differs decides the result, and
        ' later elements are not examined. For example, a tuple starting (1, 5, …) against one
        ' starting (2, 0, …) returns a negative value at Item1 without looking at Item2.
        c = comparer.Compare(_item1, t._item1)
        If c <> 0 Then Return c

        c = comparer.Compare(_item2, t._item2)
        If c <> 0 Then Return c

        c = comparer.Compare(_item3, t._item3)
        If c <> 0 Then Return c

        c = comparer.Compare(_item4, t._item4)
        If c <> 0 Then Return c

        c = comparer.Compare(_item5, t._item5)
        If c <> 0 Then Return c

        c = comparer.Compare(_item6, t._item6)
        If c <> 0 Then Return c

        c = comparer.Compare(_item7, t._item7)
        If c <> 0 Then Return c

        ' Reached only when items 1 through 7 all compare equal, so the eighth element alone
        ' decides the result. Zero means all eight pairs compared equal.
        Return comparer.Compare(_item8, t._item8)
    End Function

End Class
