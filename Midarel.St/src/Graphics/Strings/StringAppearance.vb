Imports VALRIVIA.Framework
Imports System.Drawing

Namespace Graphics.Strings
	''' <summary>
	''' 文字列表現クラス
	''' </summary>
	''' <remarks></remarks>
	Public Class StringAppearance
		Inherits AbstractEntity
		Implements IComparable, IComparable(Of StringAppearance), IEquatable(Of StringAppearance)

		''' <summary>
		''' 文字列を取得します。
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property Text As String
		''' <summary>
		''' 文字列の前景色を返します。
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property ForeColor As Color

		''' <summary>
		''' 表示文字列を初期化します。
		''' </summary>
		''' <param name="text"></param>
		''' <remarks></remarks>
		Public Sub New(ByVal text As String, ByVal foreColor As Color)
			Me._text = text
			Me._foreColor = foreColor
		End Sub

#Region "IComparable 実装"

		''' <summary>
		''' 他のインスタンスと比較します。
		''' </summary>
		''' <param name="obj"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
			' Any other type, including Nothing, throws ArgumentException here instead of
			' returning an order.
			If Not TypeOf obj Is StringAppearance Then
				Throw New ArgumentException("obj")
			End If
			Return CompareTo(DirectCast(obj, StringAppearance))
		End Function

#End Region

#Region "IComparable(Of T) 実装"

		''' <summary>
		''' 他のインスタンスと比較します。
		''' </summary>
		''' <param name="other"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overloads Function CompareTo(ByVal other As StringAppearance) As Integer Implements System.IComparable(Of StringAppearance).CompareTo
			If other Is Nothing Then
				Throw New ArgumentNullException("other")
			End If
			Return Nothing
		End Function

#End Region

#Region "IEquatable(Of T) 実装"

		''' <summary>
		''' オブジェクトが等しいかどうか調べます。
		''' </summary>
		''' <param name="obj"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Overrides Function Equals(ByVal obj As Object) As Boolean
			' Here any other type, or Nothing, is simply unequal, whereas CompareTo throws for the
			' same input.
			If Not TypeOf obj Is StringAppearance Then
				Return False
			End If
			Return Equals(DirectCast(obj, StringAppearance))
		End Function
		''' <summary>
		''' オブジェクトが等しいかどうか調べます。
		''' </summary>
		''' <param name="other"></param>
		''' <returns></returns>
		Overloads Function Equals(ByVal other As StringAppearance) As Boolean Implements System.IEquatable(Of StringAppearance).Equals
			If other Is Nothing Then
				Return False
			End If
			' Two labels are equal only when both text and colour match, so the same text in
			' another colour counts as a different label. The text comparison is ordinal and
			' case-sensitive.
			Return Text.Equals(other.Text) And ForeColor.Equals(other.ForeColor)
		End Function
		''' <summary>
		''' ハッシュコードを返します。
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overrides Function GetHashCode() As Integer
			' Uses the same two fields that Equals compares, so equal labels get equal hash codes.
			' Text must not be Nothing here.
			Return Me.Text.GetHashCode() Xor ForeColor.GetHashCode
		End Function
#End Region

#Region "演算子オーバーロード"
		''' <summary>
		''' 等価比較演算子
		''' </summary>
		''' <param name="x">比較元オブジェクト</param>
		''' <param name="y">比較先オブジェクト</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared Operator =(ByVal x As StringAppearance, ByVal y As StringAppearance) As Boolean
			' The left side is tested by reference, so Nothing = Nothing is True without calling
			' Equals on a null instance. A non-Nothing x compared with Nothing y goes to Equals,
			' which returns False.
			If ReferenceEquals(x, Nothing) Then
				Return ReferenceEquals(y, Nothing)
			Else
				Return (x.Equals(y))
			End If
		End Operator
		''' <summary>
		''' 等価非比較演算子
		''' </summary>
		''' <param name="x">比較元オブジェクト</param>
		''' <param name="y">比較先オブジェクト</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared Operator <>(ByVal x As StringAppearance, ByVal y As StringAppearance) As Boolean
			' Defined through = so that both operators agree, including when either side is
			' Nothing.
			Return Not (x = y)
		End Operator

#End Region
	End Class
End Namespace
