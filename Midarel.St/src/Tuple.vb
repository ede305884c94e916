''' <summary>
''' 1個のオブジェクトを保持します。
''' </summary>
''' <typeparam name="T1">格納するオブジェクトの型</typeparam>
<System.Serializable()> _
Public NotInheritable Class Tuple(Of T1)
    Implements IStructuralComparable, IStructuralEquatable, System.IComparable

    ''' <summary>
    ''' Item1を取得します。
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' Fields are ReadOnly, so a tuple never changes after construction. A mutable item object
    ''' can still change, which shifts Equals and GetHashCode and can strand the tuple inside a
    ''' Dictionary or HashSet.
    ''' </summary>
    Public ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property

    ''' <summary>
    ''' <see cref="Tuple(Of T1)"/> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New(ByVal item1 As T1)
        Me._item1 = item1
    End Sub

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトと指定したオブジェクトが等しいかどうかを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Items are compared by their own Equals(Object) through EqualityComparer(Of
        ' Object).Default, and two Nothing items count as equal. Only a Tuple(Of T1) with the
        ' same type argument can match: a Tuple(Of Integer) and a Tuple(Of Long) holding 1
        ' differ, and so does a System.Tuple.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトと指定したオブジェクトが同じであることを確認します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Private Overloads Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean Implements IStructuralEquatable.Equals
        If Other Is Nothing Then Return False

        ' TryCast needs the exact closed type. As the class is NotInheritable, no derived
        ' tuple can match either.
        Dim objTuple As Tuple(Of T1) = TryCast(other, Tuple(Of T1))

        If objTuple Is Nothing Then Return False

        ' The comparer handed in through IStructuralEquatable decides item equality. A
        ' structural comparer can, for instance, compare array items by content rather than by
        ' reference.
        Return comparer.Equals(Me._item1, objTuple._item1)
    End Function

    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="obj"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="obj">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Private, so reachable only through IComparable or IStructuralComparable, as default
        ' sorting such as List.Sort without a comparer uses. Comparer(Of Object).Default
        ' orders Nothing before any value and throws ArgumentException when neither item
        ' implements IComparable.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="other"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="other">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer Implements IStructuralComparable.CompareTo
        ' A non-null tuple sorts after Nothing, as the framework comparers order nulls.
        If other Is Nothing Then Return 1

        Dim objTuple As Tuple(Of T1) = TryCast(other, Tuple(Of T1))

        ' Equals returns False here, but comparison throws, so a sorted collection must hold
        ' tuples of this exact type only.
        If objTuple Is Nothing Then
            Throw New ArgumentException("このインスタンスと other は型が異なっています。", "other")
        End If

        ' String items go through String.CompareTo, which is culture-sensitive, so sort order
        ' can depend on the current culture.
        Return comparer.Compare(Me._item1, objTuple._item1)
    End Function

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        ' Uses the same comparer as Equals, so equal tuples get equal hash codes. A Nothing
        ' item hashes to 0.
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Private Overloads Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer Implements IStructuralEquatable.GetHashCode
        Return comparer.GetHashCode(Me._item1)
    End Function

End Class

''' <summary>
''' 2個のオブジェクトを保持します。
''' </summary>
''' <typeparam name="T1">1番目のオブジェクトの型</typeparam>
''' <typeparam name="T2">2番目のオブジェクトの型</typeparam>
<System.Serializable()> _
Public NotInheritable Class Tuple(Of T1, T2)
    Implements IStructuralComparable, IStructuralEquatable, System.IComparable

    ''' <summary>
    ''' Item1を取得します。
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' Both fields are set only in the constructor; only the state of the item objects
    ''' themselves can change.
    ''' </summary>
    Public ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property

    ''' <summary>
    ''' Item2を取得します。
    ''' </summary>
    Private ReadOnly _item2 As T2
    Public ReadOnly Property Item2() As T2
        Get
            Return _item2
        End Get
    End Property

    ''' <summary>
    ''' <see cref="Tuple(OF T1, T2)"/> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New(ByVal item1 As T1, ByVal item2 As T2)
        Me._item1 = item1
        Me._item2 = item2
    End Sub

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトと指定したオブジェクトが等しいかどうかを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equal only to a Tuple(Of T1, T2) with the same type arguments whose items match
        ' pairwise. A single Nothing item never equals a non-null one.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトと指定したオブジェクトが同じであることを確認します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Private Overloads Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean Implements IStructuralEquatable.Equals
        If Other Is Nothing Then Return False

        Dim objTuple As Tuple(Of T1, T2) = TryCast(other, Tuple(Of T1, T2))

        If objTuple Is Nothing Then Return False

        ' AndAlso stops at the first unequal item, so Item2's Equals runs only when Item1
        ' matches.
        Return _
            comparer.Equals(Me._item1, objTuple._item1) AndAlso _
            comparer.Equals(Me._item2, objTuple._item2)
    End Function

    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="obj"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="obj">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Reachable only through an interface cast. An item pair where neither implements
        ' IComparable throws ArgumentException.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="other"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="other">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer Implements IStructuralComparable.CompareTo
        ' Nothing sorts first; a tuple of another arity or other type arguments throws
        ' ArgumentException below.
        If other Is Nothing Then Return 1

        Dim objTuple As Tuple(Of T1, T2) = TryCast(other, Tuple(Of T1, T2))

        If objTuple Is Nothing Then
            Throw New ArgumentException("このインスタンスと other は型が異なっています。", "other")
        End If

        ' Lexicographic order: Item1 decides, and Item2 only breaks ties. (1, "b") against (1,
        ' "a") ties on 1 and ends positive; (0, "z") still sorts before (1, "a").
        Dim c As Integer = 0

        c = comparer.Compare(Me._item1, objTuple._item1)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item2, objTuple._item2)
        If c <> 0 Then Return c

        Return 0
    End Function

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Private Overloads Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer Implements IStructuralEquatable.GetHashCode
        ' Both hashes come from the comparer Equals uses, so pairs equal under it hash
        ' equally.
        Return Tuple.CombineHashCodes(comparer.GetHashCode(Me._item1), comparer.GetHashCode(Me._item2))
    End Function

End Class

''' <summary>
''' 3個のオブジェクトを保持します。
''' </summary>
''' <typeparam name="T1">1番目のオブジェクトの型</typeparam>
''' <typeparam name="T2">2番目のオブジェクトの型</typeparam>
''' <typeparam name="T3">3番目のオブジェクトの型</typeparam>
<System.Serializable()> _
Public NotInheritable Class Tuple(Of T1, T2, T3)
    Implements IStructuralComparable, IStructuralEquatable, System.IComparable

    ''' <summary>
    ''' Item1を取得します。
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' ReadOnly fields make the triple immutable. A mutable item changed in place alters its
    ''' equality and hash.
    ''' </summary>
    Public ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property

    ''' <summary>
    ''' Item2を取得します。
    ''' </summary>
    Private ReadOnly _item2 As T2
    Public ReadOnly Property Item2() As T2
        Get
            Return _item2
        End Get
    End Property

    ''' <summary>
    ''' Item3を取得します。
    ''' </summary>
    Private ReadOnly _item3 As T3
    Public ReadOnly Property Item3() As T3
        Get
            Return _item3
        End Get
    End Property

    ''' <summary>
    ''' <see cref="Tuple(Of T1, T2, T3)"/> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New(ByVal item1 As T1, ByVal item2 As T2, ByVal item3 As T3)
        Me._item1 = item1
        Me._item2 = item2
        Me._item3 = item3
    End Sub

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3)"/> オブジェクトと指定したオブジェクトが等しいかどうかを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equal only to a Tuple(Of T1, T2, T3) of the same type arguments with all three items
        ' equal under EqualityComparer(Of Object).Default.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3)"/> オブジェクトと指定したオブジェクトが同じであることを確認します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Private Overloads Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean Implements IStructuralEquatable.Equals
        If Other Is Nothing Then Return False

        Dim objTuple As Tuple(Of T1, T2, T3) = TryCast(other, Tuple(Of T1, T2, T3))

        If objTuple Is Nothing Then Return False

        ' Stops at the first mismatch; later items are not examined.
        Return _
            comparer.Equals(Me._item1, objTuple._item1) AndAlso _
            comparer.Equals(Me._item2, objTuple._item2) AndAlso _
            comparer.Equals(Me._item3, objTuple._item3)
    End Function

    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="obj"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="obj">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Private; sorting reaches it through IComparable. Items compare with Comparer(Of
        ' Object).Default, which places Nothing first.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="other"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="other">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer Implements IStructuralComparable.CompareTo
        ' Returns 1 for Nothing before the type check, so Nothing never throws here.
        If other Is Nothing Then Return 1

        Dim objTuple As Tuple(Of T1, T2, T3) = TryCast(other, Tuple(Of T1, T2, T3))

        ' Mixing arities or type arguments in one sort throws rather than ordering them.
        If objTuple Is Nothing Then
            Throw New ArgumentException("このインスタンスと other は型が異なっています。", "other")
        End If

        ' Each item is consulted only while all earlier ones tie. (1, 2, 9) sorts before (1,
        ' 3, 0) because Item2 decides, and Item3 is never compared.
        Dim c As Integer = 0

        c = comparer.Compare(Me._item1, objTuple._item1)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item2, objTuple._item2)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item3, objTuple._item3)
        If c <> 0 Then Return c

        Return 0
    End Function

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2 ,T3)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Private Overloads Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer Implements IStructuralEquatable.GetHashCode
        ' Hashes all three items with the comparer Equals uses, keeping equal triples on equal
        ' hashes.
        Return Tuple.CombineHashCodes( _
            comparer.GetHashCode(Me._item1), _
            comparer.GetHashCode(Me._item2), _
            comparer.GetHashCode(Me._item3))
    End Function
End Class

''' <summary>
''' 4個のオブジェクトを保持します。
''' </summary>
''' <typeparam name="T1">1番目のオブジェクトの型</typeparam>
''' <typeparam name="T2">2番目のオブジェクトの型</typeparam>
''' <typeparam name="T3">3番目のオブジェクトの型</typeparam>
''' <typeparam name="T4">4番目のオブジェクトの型</typeparam>
<System.Serializable()> _
Public NotInheritable Class Tuple(Of T1, T2, T3, T4)
    Implements IStructuralComparable, IStructuralEquatable, System.IComparable

    ''' <summary>
    ''' Item1を取得します。
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' Immutable after construction like the smaller tuples; the item objects themselves may
    ''' still change.
    ''' </summary>
    Public ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property

    ''' <summary>
    ''' Item2を取得します。
    ''' </summary>
    Private ReadOnly _item2 As T2
    Public ReadOnly Property Item2() As T2
        Get
            Return _item2
        End Get
    End Property

    ''' <summary>
    ''' Item3を取得します。
    ''' </summary>
    Private ReadOnly _item3 As T3
    Public ReadOnly Property Item3() As T3
        Get
            Return _item3
        End Get
    End Property

    ''' <summary>
    ''' Item4を取得します。
    ''' </summary>
    Private ReadOnly _item4 As T4
    Public ReadOnly Property Item4() As T4
        Get
            Return _item4
        End Get
    End Property

    ''' <summary>
    ''' <see cref="Tuple(Of T1, T2, T3, T4)"/> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New(ByVal item1 As T1, ByVal item2 As T2, ByVal item3 As T3, ByVal item4 As T4)
        Me._item1 = item1
        Me._item2 = item2
        Me._item3 = item3
        Me._item4 = item4
    End Sub

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトと指定したオブジェクトが等しいかどうかを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equality needs the same closed type and all four items equal. Nothing items equal
        ' only Nothing.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトと指定したオブジェクトが同じであることを確認します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Private Overloads Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean Implements IStructuralEquatable.Equals
        If Other Is Nothing Then Return False

        Dim objTuple As Tuple(Of T1, T2, T3, T4) = TryCast(other, Tuple(Of T1, T2, T3, T4))

        If objTuple Is Nothing Then Return False

        ' Evaluation stops at the first item that differs.
        Return _
            comparer.Equals(Me._item1, objTuple._item1) AndAlso _
            comparer.Equals(Me._item2, objTuple._item2) AndAlso _
            comparer.Equals(Me._item3, objTuple._item3) AndAlso _
            comparer.Equals(Me._item4, objTuple._item4)
    End Function

    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="obj"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="obj">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Reachable only through an interface cast; the default comparer places Nothing items
        ' first.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="other"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="other">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer Implements IStructuralComparable.CompareTo
        ' Nothing sorts first; other tuple types throw ArgumentException below.
        If other Is Nothing Then Return 1

        Dim objTuple As Tuple(Of T1, T2, T3, T4) = TryCast(other, Tuple(Of T1, T2, T3, T4))

        If objTuple Is Nothing Then
            Throw New ArgumentException("このインスタンスと other は型が異なっています。", "other")
        End If

        ' Lexicographic over four items: (2, 0, 0, 0) sorts after (1, 9, 9, 9), since Item1
        ' alone decides.
        Dim c As Integer = 0

        c = comparer.Compare(Me._item1, objTuple._item1)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item2, objTuple._item2)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item3, objTuple._item3)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item4, objTuple._item4)
        If c <> 0 Then Return c

        Return 0
    End Function

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Private Overloads Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer Implements IStructuralEquatable.GetHashCode
        ' Combines the four item hashes from the same comparer that Equals uses.
        Return Tuple.CombineHashCodes( _
            comparer.GetHashCode(Me._item1), _
            comparer.GetHashCode(Me._item2), _
            comparer.GetHashCode(Me._item3), _
            comparer.GetHashCode(Me._item4))
    End Function

End Class

''' <summary>
''' 5個のオブジェクトを保持します。
''' </summary>
''' <typeparam name="T1">1番目のオブジェクトの型</typeparam>
''' <typeparam name="T2">2番目のオブジェクトの型</typeparam>
''' <typeparam name="T3">3番目のオブジェクトの型</typeparam>
''' <typeparam name="T4">4番目のオブジェクトの型</typeparam>
''' <typeparam name="T5">5番目のオブジェクトの型</typeparam>
<System.Serializable()> _
Public NotInheritable Class Tuple(Of T1, T2, T3, T4, T5)
    Implements IStructuralComparable, IStructuralEquatable, System.IComparable

    ''' <summary>
    ''' Item1を取得します。
    ''' </summary>
    Private ReadOnly _item1 As T1
    ''' <summary>
    ''' Five ReadOnly fields make the tuple immutable, though a mutable item can still change
    ''' its equality and hash.
    ''' </summary>
    Public ReadOnly Property Item1() As T1
        Get
            Return _item1
        End Get
    End Property

    ''' <summary>
    ''' Item2を取得します。
    ''' </summary>
    Private ReadOnly _item2 As T2
    Public ReadOnly Property Item2() As T2
        Get
            Return _item2
        End Get
    End Property

    ''' <summary>
    ''' Item3を取得します。
    ''' </summary>
    Private ReadOnly _item3 As T3
    Public ReadOnly Property Item3() As T3
        Get
            Return _item3
        End Get
    End Property

    ''' <summary>
    ''' Item4を取得します。
    ''' </summary>
    Private ReadOnly _item4 As T4
    Public ReadOnly Property Item4() As T4
        Get
            Return _item4
        End Get
    End Property

    ''' <summary>
    ''' Item5を取得します。
    ''' </summary>
    Private ReadOnly _item5 As T5
    Public ReadOnly Property Item5() As T5
        Get
            Return _item5
        End Get
    End Property

    ''' <summary>
    ''' <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> クラスの新しいインスタンスを初期化します。
    ''' </summary>
    Public Sub New(ByVal item1 As T1, ByVal item2 As T2, ByVal item3 As T3, ByVal item4 As T4, ByVal item5 As T5)
        Me._item1 = item1
        Me._item2 = item2
        Me._item3 = item3
        Me._item4 = item4
        Me._item5 = item5
    End Sub

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトと指定したオブジェクトが等しいかどうかを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equal only to a Tuple(Of T1, T2, T3, T4, T5) with the same type arguments and all
        ' five items equal.
        Return DirectCast(Me, IStructuralEquatable).Equals(obj, System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトと指定したオブジェクトが同じであることを確認します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと等しい場合は True。それ以外の場合は False。
    ''' </returns>
    Private Overloads Function Equals(ByVal other As Object, ByVal comparer As System.Collections.IEqualityComparer) As Boolean Implements IStructuralEquatable.Equals
        If Other Is Nothing Then Return False

        Dim objTuple As Tuple(Of T1, T2, T3, T4, T5) = TryCast(other, Tuple(Of T1, T2, T3, T4, T5))

        If objTuple Is Nothing Then Return False

        ' Items are checked in order, and evaluation stops at the first mismatch.
        Return _
            comparer.Equals(Me._item1, objTuple._item1) AndAlso _
            comparer.Equals(Me._item2, objTuple._item2) AndAlso _
            comparer.Equals(Me._item3, objTuple._item3) AndAlso _
            comparer.Equals(Me._item4, objTuple._item4) AndAlso _
            comparer.Equals(Me._item5, objTuple._item5)
    End Function

    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="obj"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="obj">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Private; default sorting reaches it through IComparable. An item pair with
        ' IComparable on neither side throws ArgumentException.
        Return DirectCast(Me, IStructuralComparable).CompareTo(obj, System.Collections.Generic.Comparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 指定したオブジェクトを現在のインスタンスと比較して、比較結果を示す符号付き整数を返します。
    ''' </summary>
    ''' <returns>
    ''' 現在のオブジェクトと指定した <paramref name="other"/> 引数のオブジェクトを比較した結果を示す
    ''' 符号付き整数値。
    ''' </returns>
    ''' <param name="other">比較するオブジェクト。 </param>
    Private Function CompareTo(ByVal other As Object, ByVal comparer As System.Collections.IComparer) As Integer Implements IStructuralComparable.CompareTo
        ' A non-null tuple sorts after Nothing; a foreign type throws below.
        If other Is Nothing Then Return 1

        Dim objTuple As Tuple(Of T1, T2, T3, T4, T5) = TryCast(other, Tuple(Of T1, T2, T3, T4, T5))

        If objTuple Is Nothing Then
            Throw New ArgumentException("このインスタンスと other は型が異なっています。", "other")
        End If

        ' Item1 decides first, and each later item matters only when all before it tie. Item5
        ' is compared only for tuples equal in their first four items.
        Dim c As Integer = 0

        c = comparer.Compare(Me._item1, objTuple._item1)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item2, objTuple._item2)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item3, objTuple._item3)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item4, objTuple._item4)
        If c <> 0 Then Return c

        c = comparer.Compare(Me._item5, objTuple._item5)
        If c <> 0 Then Return c

        Return 0
    End Function

    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        Return DirectCast(Me, IStructuralEquatable).GetHashCode(System.Collections.Generic.EqualityComparer(Of Object).Default)
    End Function
    ''' <summary>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトのハッシュ コードを返します。
    ''' </summary>
    ''' <returns>
    ''' 現在の <see cref="Tuple(Of T1, T2, T3, T4, T5)"/> オブジェクトのハッシュ コード。
    ''' </returns>
    Private Overloads Function GetHashCode(ByVal comparer As System.Collections.IEqualityComparer) As Integer Implements IStructuralEquatable.GetHashCode
        ' Hashes all five items with the comparer Equals uses, so equal tuples hash equally.
        Return Tuple.CombineHashCodes( _
            comparer.GetHashCode(Me._item1), _
            comparer.GetHashCode(Me._item2), _
            comparer.GetHashCode(Me._item3), _
            comparer.GetHashCode(Me._item4), _
            comparer.GetHashCode(Me._item5))
    End Function

End Class

''' <summary>
''' Tuple を作成し、要素のハッシュコードを合成します。
''' </summary>
Public NotInheritable Class Tuple

    Private Sub New()
    End Sub

    Public Shared Function Create(Of T1, T2)(ByVal item1 As T1, ByVal item2 As T2) As Tuple(Of T1, T2)
        Return New Tuple(Of T1, T2)(item1, item2)
    End Function

    Friend Shared Function CombineHashCodes(ByVal h1 As Integer, ByVal h2 As Integer) As Integer
        ' Long arithmetic keeps the shift from overflowing; the result is folded back to 32 bits.
        Return CInt((((CLng(h1) << 5) + h1) Xor h2) And Integer.MaxValue)
    End Function

    Friend Shared Function CombineHashCodes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer) As Integer
        Return CombineHashCodes(CombineHashCodes(h1, h2), h3)
    End Function

    Friend Shared Function CombineHashCodes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer) As Integer
        Return CombineHashCodes(CombineHashCodes(h1, h2), CombineHashCodes(h3, h4))
    End Function

    Friend Shared Function CombineHashCodes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer, ByVal h5 As Integer) As Integer
        Return CombineHashCodes(CombineHashCodes(h1, h2, h3, h4), h5)
    End Function

    Friend Shared Function CombineHashCodes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer,
                                            ByVal h5 As Integer, ByVal h6 As Integer, ByVal h7 As Integer, ByVal h8 As Integer) As Integer
        Return CombineHashCodes(CombineHashCodes(h1, h2, h3, h4), CombineHashCodes(h5, h6, h7, h8))
    End Function
End Class
