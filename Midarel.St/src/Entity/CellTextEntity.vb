' Carries the text placed in a cell together with its alignment, font, colour, underline, number
' format, wrap and shrink settings and a nested ManufactureSetting. Clone copies every property
' into a new instance and clones the nested setting, so edits to a copy's ManufactureSetting do
' not reach the source. Equals and GetHashCode both cover all twelve properties, while IsEmpty
' looks only at Value, so a cell with styling but no text still counts as empty. The DefaultValue
' attributes match the initializers, letting a serializer skip unchanged values.
Imports System.ComponentModel

Namespace Entity

    ''' <summary>
    ''' セルに設定するテキストエンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CellTextEntity
        Implements ICloneable
        Implements IEquatable(Of CellTextEntity)

        ''' <summary>
        ''' 水平配置
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(-1)> _
        Public Property HorizontalAlignment As Integer = -1

        ''' <summary>
        ''' 垂直配置
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(-1)> _
        Public Property VerticalAlignment As Integer = -1

        ''' <summary>
        ''' 太字
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(False)> _
        Public Property Bold As Boolean = False

        ''' <summary>
        ''' 色名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public  Property Color as String = ""

        ''' <summary>
        ''' フォントファミリー名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public  Property Family as String = ""

        ''' <summary>
        ''' フォントの大きさ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Size As Single

        ''' <summary>
        ''' 下線の種類
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(-1)> _
        Public Property UnderLineStyle As Integer = -1

        ''' <summary>
        ''' テキスト値
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Value As String = ""

        ''' <summary>
        ''' 書式フォーマット
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property FormatString As String = ""

        ''' <summary>
        ''' 折り返し
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(False)> _
        Public Property WrapText As Boolean = False

        ''' <summary>
        ''' 縮小
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(False)> _
        Public Property ShrinkToFit As Boolean = False

        ''' <summary>
        ''' 作図設定
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ManufactureSetting As New ManufactureSetting


        ''' <summary>
        ''' 値が未設定かどうか
        ''' </summary>
        ''' <remarks></remarks>
        Public Function IsEmpty() As Boolean
            ' True for both Nothing and the empty string; formatting fields are not consulted, so
            ' Bold = True with Value "" still returns True.
            Return String.IsNullOrEmpty(Value)
        End Function

#Region "ICloneable"

        ''' <summary>
        ''' 複製処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Clone() As CellTextEntity
            ' Typed wrapper over the private ICloneable implementation, so callers get a
            ' CellTextEntity without casting.
            Return DirectCast(CloneableClone(), CellTextEntity)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            ' Strings are immutable, so sharing them is enough; only ManufactureSetting is a
            ' mutable reference and is duplicated through its own Clone. Any new property has to
            ' be added here, in Equals and in GetHashCode to keep the three in step.
            Return New CellTextEntity() With {
                .HorizontalAlignment = Me.HorizontalAlignment,
                .VerticalAlignment = Me.VerticalAlignment,
                .Bold = Me.Bold,
                .Color = Me.Color,
                .Family = Me.Family,
                .Size = Me.Size,
                .UnderLineStyle = Me.UnderLineStyle,
                .Value = Me.Value,
                .FormatString = Me.FormatString,
                .WrapText = Me.WrapText,
                .ShrinkToFit = Me.ShrinkToFit,
                .ManufactureSetting = Me.ManufactureSetting.Clone()
            }
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and instances of other types are simply unequal rather than raising an
            ' error.
            If Not (TypeOf obj Is CellTextEntity) Then
                Return False
            End If

            Return Equals(DirectCast(obj, CellTextEntity))
        End Function

        Public Overloads Function Equals(ByVal other As CellTextEntity) As Boolean Implements IEquatable(Of CellTextEntity).Equals
            ' A Nothing argument is never equal to an instance.
            If other Is Nothing Then
                Return False
            End If

            ' Every property is compared, with And evaluating all terms; string properties use
            ' ordinal Equals and the nested ManufactureSetting uses its own Equals.
            Return Me.HorizontalAlignment.Equals(other.HorizontalAlignment) And
                   Me.VerticalAlignment.Equals(other.VerticalAlignment) And
                   Me.Bold.Equals(other.Bold) And
                   Me.Color.Equals(other.Color) And
                   Me.Family.Equals(other.Family) And
                   Me.Size.Equals(other.Size) And
                   Me.UnderLineStyle.Equals(other.UnderLineStyle) And
                   Me.Value.Equals(other.Value) And
                   Me.FormatString.Equals(other.FormatString) And
                   Me.WrapText.Equals(other.WrapText) And
                   Me.ShrinkToFit.Equals(other.ShrinkToFit) And
                   Me.ManufactureSetting.Equals(other.ManufactureSetting)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' XORs the hashes of the same twelve properties, so Equal instances share a hash as
            ' long as ManufactureSetting hashes consistently with its own Equals.
            Return Me.HorizontalAlignment.GetHashCode() Xor
                   Me.VerticalAlignment.GetHashCode() Xor
                   Me.Bold.GetHashCode() Xor
                   Me.Color.GetHashCode() Xor
                   Me.Family.GetHashCode() Xor
                   Me.Size.GetHashCode() Xor
                   Me.UnderLineStyle.GetHashCode() Xor
                   Me.Value.GetHashCode() Xor
                   Me.FormatString.GetHashCode() Xor
                   Me.WrapText.GetHashCode() Xor
                   Me.ShrinkToFit.GetHashCode() Xor
                   Me.ManufactureSetting.GetHashCode()
        End Function

#End Region
    End Class
End Namespace
