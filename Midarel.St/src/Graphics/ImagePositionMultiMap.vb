' Groups ImagePositionEntity items into lists keyed by an integer image kind, and ToList flattens
' every group into one ImagePositionCollection.
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework

Namespace Graphics
	''' <summary>
	''' Key をイメージの種類とし、各要素が同種のイメージのリストとなったコレクションを生成します。
	''' </summary>
	Public Class ImagePositionMultiMap

		Inherits GenericMultiMap(Of Integer, ImagePositionEntity)

		''' <summary>
		''' 全ての種類のイメージを 1 つのリストにして返します。
		''' </summary>
		Public Function ToList() As ImagePositionCollection
			Dim result As New ImagePositionCollection()
			For Each key As Integer In Me.Keys
				' Groups are appended in the order Keys enumerates them, and each group keeps its
				' own internal order.
				result.AddRange(Me(key))
			Next
			Return result
		End Function
	End Class
End Namespace
