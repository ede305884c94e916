Namespace Graphics
''' <summary>
''' 切出し領域を追跡し連番で印字する抑止するビュー
''' </summary>
''' <remarks></remarks>
Public Class ClipingAreaIncrementer
	Private Const KeyFormat As String = "ClipingAreaIncrementer{0}"

	''' <summary>
	''' 全ての領域に連番を振る
	''' </summary>
	''' <param name="clipingRectangles">切出し領域群</param>
	''' <param name="designDraw">施図ビュー</param>
	''' <remarks></remarks>
	Public Shared Sub NumberingAll(ByVal clipingRectangles As IEnumerable(Of Rectangle), ByVal designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw)
		' The sequence is enumerated again for every element, so it must give the same items in
		' the same order each time.
		For Each targetRectangle In clipingRectangles
			Dim contains As Boolean = False
			' Equal rectangles, including the target itself, are skipped, so a duplicate never
			' counts as enclosing its twin.
			For Each r In clipingRectangles
				If targetRectangle = r Then
					Continue For
				End If
				contains = contains Or (Not contains AndAlso r.Contains(targetRectangle))
			Next
			' Starting from each outermost rectangle, the public overload labels it and every
			' rectangle nested inside it.
			If Not contains Then
				NumberingTargetRectangle(targetRectangle, clipingRectangles, designDraw)
			End If
		Next targetRectangle
	End Sub

	''' <summary>
	''' 対象領域に連番を振る
	''' </summary>
	''' <param name="targetRectangle">対象領域</param>
	''' <param name="clipingRectangles">切出し領域群</param>
	''' <param name="designDraw">施図ビュー</param>
	''' <remarks></remarks>
	Public Shared Sub NumberingTargetRectangle(ByVal targetRectangle As Rectangle, ByVal clipingRectangles As IEnumerable(Of Rectangle), ByVal designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw)
		For Each r In clipingRectangles
			' Contains is true for a rectangle and itself, so equality decides whether r is the
			' target or an enclosing rectangle.
			Dim isContinuous As Boolean = targetRectangle <> r
			If isContinuous AndAlso r.Contains(targetRectangle) Then
				Continue For
			ElseIf targetRectangle.Contains(r) Then
				' The target itself (and any equal duplicate) is labelled with isContinuous False.
				' Every rectangle inside it, at any depth, is labelled with True.
				NumberingTargetRectangle(r, clipingRectangles, designDraw, isContinuous)
			End If
		Next
	End Sub

	''' <summary>
	''' 領域に連番を振る
	''' </summary>
	''' <param name="targetRectangle">対象領域</param>
	''' <param name="clipingRectangles">切出し領域群</param>
	''' <param name="designDraw">施図ビュー</param>
	''' <param name="isContinuous">連続空間</param>
	''' <remarks></remarks>
	Private Shared Sub NumberingTargetRectangle(ByVal targetRectangle As Rectangle, ByVal clipingRectangles As IEnumerable(Of Rectangle), ByVal designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw, ByVal isContinuous As Boolean)
		' The label is the one-based position of the first equal rectangle, so duplicates share a
		' number. For example, a match at the third element gives 3. If there is no match, the
		' number is the count plus 1.
		Dim number As Integer = 1
		For Each r In clipingRectangles
			If targetRectangle = r Then
				Exit For
			End If
			number += 1
		Next
		' The X offset is fixed, while the Y offset depends on isContinuous: HarfHeight when true,
		' 20 when false.
		DrawText(number.ToString, targetRectangle.X + Elements.Piping.Constant.HarfWidth, targetRectangle.Y + If(isContinuous, Elements.Piping.Constant.HarfHeight, 20), 11, designDraw)
	End Sub

	''' <summary>
	''' 番号をテキスト描画する
	''' </summary>
	''' <param name="text">テキスト</param>
	''' <param name="x">X座標</param>
	''' <param name="y">Y座標</param>
	''' <param name="fontSize">フォントサイズ</param>
	''' <param name="designDraw">施図ビュー</param>
	''' <remarks></remarks>
	Private Shared Sub DrawText(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal fontSize As Single, ByVal designDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw)
		' The key depends only on the number, so equal rectangles share one key.
		Dim key As String = String.Format(KeyFormat, text)

		' Any object already under this key is selected and removed before adding, so labelling
		' again replaces the label instead of stacking a second one.
		designDraw.ObjectSelect(True, key)
		designDraw.ObjectRemove()
		designDraw.ObjectAdd(key, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectTypes.Text, x, y, String.Empty)
		designDraw.ObjectFontName = "Arial"
		designDraw.ObjectFontSize = fontSize
		designDraw.ObjectText = text.Replace(vbLf, String.Empty)
		designDraw.ObjectAdustText()
		designDraw.ObjectTextColor = Drawing.Color.OrangeRed
	End Sub

End Class
End Namespace
