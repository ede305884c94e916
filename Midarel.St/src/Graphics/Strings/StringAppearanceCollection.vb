' Collection of StringAppearance items whose extra Add overload builds each item from a text and a
' colour, so callers need not construct StringAppearance themselves.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.Graphics.Strings
Imports System.Drawing

Namespace Graphics.Strings
	''' <summary>
	''' 文字列表現コレクション
	''' </summary>
	''' <remarks></remarks>
	Public Class StringAppearanceCollection
		Inherits GenericCollection(Of StringAppearance)

		''' <summary>
		''' 文字列を追加します。
		''' </summary>
		''' <param name="text"></param>
		''' <remarks></remarks>
		Public Overloads Sub Add(ByVal text As String, ByVal foreColor As Color)
			MyBase.Add(New StringAppearance(text, foreColor))
		End Sub
	End Class
End Namespace
