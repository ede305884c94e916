' Adds two list helpers: Partition returns copies split by a predicate, and RemoveIf deletes
' matching items from the list itself.
Option Strict On
Option Explicit On
Option Infer Off

Public Module ListExtensions
	''' <summary>指定された述語を満たすものとそれ以外に分配します</summary>
	<Runtime.CompilerServices.Extension()>
	Public Function Partition(Of T)(source As IList(Of T), predicate As Func(Of T, Boolean)) As Tuple(Of IList(Of T), IList(Of T))
		If source Is Nothing Then Throw New ArgumentNullException()
		If predicate Is Nothing Then Throw New ArgumentNullException()

		' Both result lists keep the source order, and the predicate runs twice per item, once for
		' each Where.
		Dim buffer As List(Of T) = source.ToList()
		Dim selected As IList(Of T) = buffer.Where(predicate).ToList()
		Dim others As IList(Of T) = buffer.Where(Function(x) Not predicate(x)).ToList()

		Return New Tuple(Of IList(Of T), IList(Of T))(selected, others)
	End Function

	''' <summary>指定された述語を満たすものを消去します</summary>
	<Runtime.CompilerServices.Extension()>
	Public Sub RemoveIf(Of T)(source As IList(Of T), predicate As Func(Of T, Boolean))
		If source Is Nothing Then Throw New ArgumentNullException()
		If predicate Is Nothing Then Throw New ArgumentNullException()

		' The loop bound is fixed at the original count, and skipNum moves the index back by one
		' per removal; for a, b, c with b removed, i = 2 reads index 1, which now holds c.
		Dim skipNum As Integer = 0
		For i As Integer = 0 To source.Count - 1
			Dim item As T = source.Item(i - skipNum)
			If predicate.Invoke(item) Then
				source.RemoveAt(i - skipNum)
				skipNum += 1
			End If
		Next
	End Sub
End Module
