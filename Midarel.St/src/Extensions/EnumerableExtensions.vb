' General-purpose IEnumerable helpers that check their arguments for Nothing. They then either
' walk the source with their own enumerator inside a Using block, which disposes it even when a
' callback or comparer throws, or build on LINQ operators. Most consume the source at once.
' ChunkBySize is an iterator, so it runs nothing, not even its argument checks, until the first
' MoveNext. Overloads without a comparer pass Comparer(Of TKey).Default to the comparer overloads,
' which hold the logic.
Namespace Extensions
    ''' <summary>
    ''' <see cref="IEnumerable(Of T)"/>に対する拡張規定の集合を表します
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Module EnumerableExtensions

        ''' <summary>
        ''' <see cref="IEnumerable(Of T)"/>が保持するすべての項目をリストに移し変えます
        ''' </summary>
        ''' <typeparam name="T">列挙項目の型</typeparam>
        ''' <param name="source">対象とする列挙体</param>
        ''' <param name="target">要素の移し変えを受け入れる</param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub AddTo(Of T)(source As IEnumerable(Of T), target As IList(Of T))
            ' Both arguments are checked before anything is read, so a null target never leaves
            ' the source partly consumed.
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If target Is Nothing Then
                Throw New ArgumentNullException("target")
            End If

            ' Elements are appended in enumeration order with target.Add; items already in target
            ' stay in front of them.
            Using enumerator = source.GetEnumerator()
                While enumerator.MoveNext()
                    target.Add(enumerator.Current)
                End While
            End Using

        End Sub

        ''' <summary>
        ''' <see cref="IEnumerable(Of T)"/>が保持するすべての項目に対して指定された動作を適応します
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="source">繰り返し処理の対象となる列挙体</param>
        ''' <param name="method"></param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub Iterate(Of T)(ByVal source As IEnumerable(Of T), ByVal method As Action(Of T))
            ' Iterate runs method on every element immediately, unlike a deferred Select, and an
            ' exception from method stops the walk at that element.
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If method Is Nothing Then
                Throw New ArgumentNullException("method")
            End If

            Using enumerator = source.GetEnumerator()
                While enumerator.MoveNext()
                    method.Invoke(enumerator.Current)
                End While
            End Using
        End Sub

        ''' <summary>
        ''' 指定されたキー セレクター関数に従って、最大値を持つ要素を返します。
        ''' </summary>
        ''' <typeparam name="TSource">
        ''' <paramref name="source" /> と返される値の型。
        ''' </typeparam><typeparam name="TKey">関数 <paramref name="selector" /> で返されるキーの型。</typeparam><param name="source">
        ''' 最大の要素を決定する値のシーケンス。
        ''' </param><param name="selector">
        ''' 各要素の (比較するための) キーを返す関数。
        ''' </param><param name="comparer">キーを比較するために使用する <see cref="T:System.Collections.Generic.IComparer`1" />。</param>
        ''' <exception cref="ArgumentNullException">
        ''' <paramref name="source" /> または <paramref name="selector" /> がnullです。
        ''' </exception><exception cref="InvalidOperationException">
        ''' <paramref name="source" /> にデータ項目が含まれていません。
        ''' </exception>
        ''' <returns>
        ''' 最大のキーを持つ要素。
        ''' </returns>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function MaxBy(Of TSource, TKey)(ByVal source As IEnumerable(Of TSource), ByVal selector As Func(Of TSource, TKey)) As TSource
            ' Delegates with the default comparer for TKey, so TKey should implement
            ' IComparable(Of TKey) or IComparable for the comparisons to work.
            Return MaxBy(source, selector, Comparer(Of TKey).Default)
        End Function

        ''' <summary>
        ''' Makes a single pass and calls selector exactly once per element, so a costly or
        ''' side-effecting selector runs n times for n elements.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function MaxBy(Of TSource, TKey)(ByVal source As IEnumerable(Of TSource), ByVal selector As Func(Of TSource, TKey), ByVal comparer As IComparer(Of TKey)) As TSource
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If selector Is Nothing Then
                Throw New ArgumentNullException("selector")
            End If
            If comparer Is Nothing Then
                Throw New ArgumentNullException("comparer")
            End If

            Using enumerator = source.GetEnumerator()

                ' An empty source throws InvalidOperationException because there is no element to
                ' return; there is no default fallback.
                If Not enumerator.MoveNext() Then
                    Throw New InvalidOperationException
                End If

                ' The first element seeds both the running best and its key, so a one-element
                ' source returns that element without any comparison.
                Dim max = enumerator.Current
                Dim maxKey = selector.Invoke(enumerator.Current)
                While enumerator.MoveNext()
                    Dim current = enumerator.Current
                    Dim currentKey = selector.Invoke(current)

                    ' A strict greater-than keeps the earliest element among equal keys; for keys
                    ' 3, 5, 5 the element holding the first 5 is returned.
                    If comparer.Compare(currentKey, maxKey) > 0 Then
                        max = current
                        maxKey = currentKey
                    End If
                End While
                ' Returning inside Using still disposes the enumerator before the caller receives
                ' the result.
                Return max
            End Using
        End Function

        ''' <summary>
        ''' 指定されたキー セレクター関数に従って、最小値を持つ要素を返します。
        ''' </summary>
        ''' <typeparam name="TSource">
        ''' <paramref name="source" /> と返される値の型。
        ''' </typeparam><typeparam name="TKey">関数 <paramref name="selector" /> で返されるキーの型。</typeparam><param name="source">
        ''' 最小の要素を決定する値のシーケンス。
        ''' </param><param name="selector">
        ''' 各要素の (比較するための) キーを返す関数。
        ''' </param><param name="comparer">キーを比較するために使用する <see cref="T:System.Collections.Generic.IComparer`1" />。</param>
        ''' <exception cref="ArgumentNullException">
        ''' <paramref name="source" /> または <paramref name="selector" /> がnullです。
        ''' </exception><exception cref="InvalidOperationException">
        ''' <paramref name="source" /> にデータ項目が含まれていません。
        ''' </exception>
        ''' <returns>
        ''' 最小のキーを持つ要素。
        ''' </returns>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function MinBy(Of TSource, TKey)(ByVal source As IEnumerable(Of TSource), ByVal selector As Func(Of TSource, TKey)) As TSource
            ' Same delegation as MaxBy, using Comparer(Of TKey).Default.
            Return MinBy(source, selector, Comparer(Of TKey).Default)
        End Function

        ''' <summary>
        ''' Mirror of the MaxBy overload with the comparison reversed: one pass, selector called
        ''' once per element, and InvalidOperationException on an empty source.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function MinBy(Of TSource, TKey)(ByVal source As IEnumerable(Of TSource), ByVal selector As Func(Of TSource, TKey), ByVal comparer As IComparer(Of TKey)) As TSource
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If selector Is Nothing Then
                Throw New ArgumentNullException("selector")
            End If
            If comparer Is Nothing Then
                Throw New ArgumentNullException("comparer")
            End If

            Using enumerator = source.GetEnumerator()

                If Not enumerator.MoveNext() Then
                    Throw New InvalidOperationException
                End If

                Dim min = enumerator.Current
                Dim minKey = selector.Invoke(enumerator.Current)
                While enumerator.MoveNext()
                    Dim current = enumerator.Current
                    Dim currentKey = selector.Invoke(current)

                    ' Strict less-than keeps the first of several equal minimum keys; for keys 2,
                    ' 1, 1 the second element wins.
                    If comparer.Compare(currentKey, minKey) < 0 Then
                        min = current
                        minKey = currentKey
                    End If
                End While

                Return min

            End Using
        End Function


        ''' <summary>
        ''' 前の項目の演算結果を初期値として、シーケンスに連続してアキュムレータ処理を適用して、結果を返します。
        ''' </summary>
        ''' <typeparam name="TSource">
        ''' <paramref name="source" /> の要素の型。
        ''' </typeparam><typeparam name="TAccumulate">
        ''' <paramref name="seed" /> およびアキュムレータ関数から返される値の型。
        ''' </typeparam><param name="source">コピーする要素を含むシーケンス。
        ''' </param><param name="seed">アキュムレータ関数での最初に呼ばれるときに使用される値。
        ''' </param><param name="func">各要素に対して呼び出される処理。
        ''' </param><exception cref="ArgumentNullException">
        ''' <paramref name="source" /> または <paramref name="func" /> がnullです。
        ''' </exception>
        ''' <returns>
        ''' <paramref name="source" /> がnullより前にnullを返さない場合は、最後のアキュムレータ値が返されます。
        ''' </returns>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function Aggregate(Of TSource, TAccumulate)(ByVal source As IEnumerable(Of TSource), ByVal seed As TAccumulate, ByVal func As Func(Of TAccumulate, TSource, TSource, TAccumulate)) As TAccumulate
            ' Unlike Enumerable.Aggregate, func receives the running value together with each pair
            ' of neighbouring elements, so n elements produce n minus 1 calls.
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If func Is Nothing Then
                Throw New ArgumentNullException("func")
            End If

            Using enumerator = source.GetEnumerator()
                ' An empty source returns seed without calling func.
                If Not enumerator.MoveNext() Then
                    Return seed
                End If

                ' min holds the element before the current one; it is moved forward after each
                ' call, so func always sees the pair (previous, current).
                Dim min = enumerator.Current
                Dim accumulate As TAccumulate = seed
                While enumerator.MoveNext()
                    ' Source 1, 4, 6 with seed 0 and a func adding current minus previous gives 0
                    ' + 3 = 3, then 3 + 2 = 5. A single-element source skips the loop and returns
                    ' seed.
                    accumulate = func.Invoke(accumulate, min, enumerator.Current)
                    min = enumerator.Current
                End While

                Return accumulate
            End Using
        End Function

        ''' <summary>
        ''' 一意である要素をシーケンスから返します。
        ''' </summary>
        ''' <typeparam name="TSource">
        ''' <paramref name="source" /> と返される値の型。
        ''' </typeparam><typeparam name="TKey">キーを比較する時に、適用されるキーの型。</typeparam><param name="source">重複を削除するシーケンス。
        ''' </param><param name="selector">キーを返す関数。
        ''' </param><exception cref="ArgumentNullException">
        ''' <paramref name="source" /> または <paramref name="selector" /> がnullです。
        ''' </exception>
        ''' <returns>
        ''' シーケンスになっている値の要素が重複のないシーケンス。
        ''' </returns>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function DistinctBy(Of TSource, TKey)(ByVal source As IEnumerable(Of TSource), ByVal selector As Func(Of TSource, TKey)) As IEnumerable(Of TSource)
            ' Arguments are checked at once because the method is not an iterator, while the
            ' grouping itself is deferred until the result is enumerated.
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If selector Is Nothing Then
                Throw New ArgumentNullException("selector")
            End If

            ' GroupBy keeps keys in order of first appearance, so g.First() gives, for each key,
            ' the earliest element carrying it. For elements keyed x, y, x, the result holds the
            ' first x element and then the y element.
            Return (From g In source.GroupBy(selector)
                  Select g.First())
        End Function

        ''' <summary>
        ''' 指定されたシーケンスが空かどうかを判定します
        ''' </summary>
        ''' <typeparam name="TSource">シーケンスの要素型</typeparam>
        ''' <param name="source">判定対象のシーケンス</param>
        ''' <returns>空の場合はTrue</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function IsEmpty(Of TSource)(ByVal source As IEnumerable(Of TSource)) As Boolean
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If

            ' Any stops at the first element, so at most one element is read, though a lazy source
            ' still runs its side effects for that element.
            Return Not source.Any
        End Function

        ''' <summary>
        ''' Returns the first element of a sequence, 
        ''' or Maybe(Of T).None if no such element is found.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function FirstOrMaybe(Of TSource)(ByVal source As IEnumerable(Of TSource)) As Maybe(Of TSource)
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If

            ' An element that is itself Nothing cannot be told apart from an empty source here;
            ' both give Maybe.None.
            Dim result = source.FirstOrDefault

            If result Is Nothing Then
                Return Maybe.None
            Else
                Return Maybe.Some(result)
            End If
        End Function

        ''' <summary>
        ''' Returns the first element of a sequence, 
        ''' or Maybe(Of T).None if no such element is found.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function FirstOrMaybe(Of TSource)(ByVal source As IEnumerable(Of TSource), ByVal predicate As Func(Of TSource, Boolean)) As Maybe(Of TSource)
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            If predicate Is Nothing Then
                Throw New ArgumentNullException("predicate")
            End If

            ' Same rule with a predicate: no matching element and a matching element that is
            ' Nothing both produce Maybe.None.
            Dim result = source.FirstOrDefault(predicate)

            If result Is Nothing Then
                Return Maybe.None
            Else
                Return Maybe.Some(result)
            End If
        End Function

        ''' <summary>
        ''' 指定されたシーケンスを、最大でもcount個までの要素で区切り、
        ''' それぞれの区切りの中でシーケンスを返します
        ''' </summary>
        ''' <typeparam name="T">元となるシーケンスと、返されるシーケンスの要素型</typeparam>
        ''' <param name="source">区切りの元となるシーケンス</param>
        ''' <param name="count">指定する数</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Iterator Function ChunkBySize(Of T)(ByVal source As IEnumerable(Of T), count As Integer) As IEnumerable(Of IEnumerable(Of T))
            ' These checks are inside an iterator, so they only run when the result is first
            ' enumerated, not when ChunkBySize is called.
            If source Is Nothing Then
                Throw New ArgumentNullException("source")
            End If
            ' count must be 1 or more; otherwise ArgumentOutOfRangeException is thrown.
            If count <= 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            ' One enumerator is shared across all chunks, so the source is read once, in order,
            ' and each chunk is filled before it is yielded.
            Using enumerator As IEnumerator(Of T) = source.GetEnumerator()
                Do While enumerator.MoveNext
                    ' Each chunk is a new array of length count, so later chunks do not overwrite
                    ' a yielded one and the caller can keep it.
                    Dim result(count - 1) As T
                    result(0) = enumerator.Current
                    For index = 1 To count - 1
                        If Not enumerator.MoveNext Then
                            ' When the source ends early, the array is shrunk to the index
                            ' elements filled so far; with five items and count 2, the chunks are
                            ' [1,2], [3,4] and [5].
                            ReDim Preserve result(index - 1)
                            Exit For
                        End If
                        result(index) = enumerator.Current
                    Next
                    ' A chunk is only yielded after the outer MoveNext has read at least one
                    ' element, so no empty chunk is produced, even for an empty source.
                    Yield result
                Loop
            End Using
        End Function

    End Module

End Namespace
