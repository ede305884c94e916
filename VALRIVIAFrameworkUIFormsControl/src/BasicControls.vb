Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports VALRIVIA.Framework.Globalization.Formatter

''' <summary>
''' 最大長の数え方を表します。
''' </summary>
Public Enum LengthUnit
    ''' <summary>
    ''' Char compares MaxLength with the number of characters in the text; Byte compares it with the
    ''' byte count in the system default encoding, as BasicTextBox.OnTextChanged does.
    ''' </summary>
    [Char]
    [Byte]
End Enum

''' <summary>
''' 縦方向の配置を表します。
''' </summary>
Public Enum VerticalAlign
    ''' <summary>
    ''' CommandLinkButton.AlignTop uses these values, and any value other than Top or Bottom is
    ''' placed as Middle.
    ''' </summary>
    Top
    Middle
    Bottom
End Enum

''' <summary>
''' 無効時の色の共通処理です。
''' </summary>
Friend Module ControlHelper

    ''' <summary>
    ''' 無効になるとき元の色を返して無効時の色 (Empty 以外) に替え、有効に戻るとき元の色を戻します。
    ''' </summary>
    Public Function SwitchDisabledColors(ByVal target As System.Windows.Forms.Control, ByVal saved As Color(), _
                                         ByVal backColor As Color, ByVal foreColor As Color) As Color()
        ' The returned array is [BackColor, ForeColor] at the time the control was disabled;
        ' callers must store it and pass it back in as saved on the next call.
        If Not target.Enabled Then
            ' When both disabled colors are Empty, nothing is changed and saved is passed through
            ' unchanged.
            If backColor.IsEmpty AndAlso foreColor.IsEmpty Then Return saved
            ' Keeping an array that was saved earlier stops a second disable from recording the
            ' disabled colors as the originals.
            Dim original As Color() = If(saved, New Color() {target.BackColor, target.ForeColor})
            If Not backColor.IsEmpty Then target.BackColor = backColor
            If Not foreColor.IsEmpty Then target.ForeColor = foreColor
            Return original
        End If
        ' Re-enabling restores the saved colors, so colors set while the control was disabled are
        ' replaced. Returning Nothing makes the next disable capture fresh colors.
        If saved IsNot Nothing Then
            target.BackColor = saved(0)
            target.ForeColor = saved(1)
        End If
        Return Nothing
    End Function

End Module

''' <summary>
''' 値を書式付きで表示するラベルです。
''' </summary>
Public Class BasicLabel
    Inherits Label

    Private _value As Object
    ''' <summary>
    ''' This is Nothing while the control is enabled or when no disabled color is set.
    ''' </summary>
    Private _savedColors As Color()

    <Category("フレームワーク拡張"), Description("Value を表示する書式を取得または設定します。")> _
    Public Property CustomFormatter As CustomFormatter

    <Category("フレームワーク拡張"), Description("表示する値を取得または設定します。設定すると Text が書式付きで替わります。")> _
    Public Property Value() As Object
        Get
            Return _value
        End Get
        Set(ByVal value As Object)
            _value = value
            ' Convert.ToString gives an empty string for Nothing. Setting Text directly later does
            ' not change _value.
            Text = If(CustomFormatter Is Nothing, Convert.ToString(value), CustomFormatter.Format(value))
        End Set
    End Property

    ''' <summary>
    ''' Color.Empty keeps the normal color when the control is disabled.
    ''' </summary>
    <Category("フレームワーク拡張")> _
    Public Property DisabledBackColor As Color = Color.Empty

    <Category("フレームワーク拡張")> _
    Public Property DisabledForeColor As Color = Color.Empty

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' The colors are swapped before MyBase raises EnabledChanged, so handlers of that event
        ' already see them.
        _savedColors = SwitchDisabledColors(Me, _savedColors, DisabledBackColor, DisabledForeColor)
        MyBase.OnEnabledChanged(e)
    End Sub

End Class

''' <summary>
''' No members are added; this control behaves exactly like its base class.
''' </summary>
Public Class BasicButton
    Inherits Button
End Class

Public Class BasicGroupBox
    Inherits GroupBox
End Class

Public Class BasicCheckBox
    Inherits CheckBox
End Class

Public Class BasicRadioButton
    Inherits RadioButton
End Class

Public Class BasicComboBox
    Inherits ComboBox
End Class

Public Class BasicPanel
    Inherits Panel
End Class

Public Class BasicTabControl
    Inherits TabControl
End Class

Public Class BasicStatusBar
    Inherits StatusStrip
End Class

''' <summary>
''' 入力できる文字を正規表現で絞り、PageUp/PageDown で PageIncrement ずつ増減する数値ボックスです。
''' </summary>
Public Class BasicNumericUpDown
    Inherits NumericUpDown

    <Category("フレームワーク拡張")> _
    Public Property CustomFormatter As CustomFormatter

    ''' <summary>
    ''' Default is 10.
    ''' </summary>
    <Category("フレームワーク拡張"), Description("PageUp/PageDown キーで増減する量を取得または設定します。")> _
    Public Property PageIncrement As Decimal = 10D

    ''' <summary>
    ''' Example: "[0-9]" lets only ASCII digits through, so a typed "-" is rejected unless the
    ''' pattern allows it too.
    ''' </summary>
    <Category("フレームワーク拡張"), Description("入力できる 1 文字を表す正規表現を取得または設定します。空ならすべて入力できます。")> _
    Public Property PossiblePattern As String = String.Empty

    Public Sub New()
        ' Mono docks the text box over the whole box, under the spin buttons; docked after them, it ends where they begin.
        Controls.OfType(Of TextBox)().First().BringToFront()
    End Sub

    Protected Overrides Sub UpdateEditText()
        MyBase.UpdateEditText()
        ' Mono leaves ChangingText set when the text written is the one shown (no TextChanged follows);
        ' the next key typed would only clear it, and Value would keep the old number.
        ChangingText = False
    End Sub

    Protected Overrides Sub OnTextBoxKeyPress(ByVal source As Object, ByVal e As KeyPressEventArgs)
        ' The base handler runs first, so only characters it did not already reject are tested.
        ' Control characters such as Backspace always pass.
        MyBase.OnTextBoxKeyPress(source, e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse String.IsNullOrEmpty(PossiblePattern) Then Return
        Dim key As String = e.KeyChar.ToString()
        ' The decimal separator stays allowed while the box shows decimals.
        If DecimalPlaces > 0 AndAlso key = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator Then Return
        ' The pattern is tested against the single typed character. An invalid pattern raises
        ' ArgumentException when a key is pressed.
        If Not Regex.IsMatch(key, PossiblePattern) Then
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.PageUp
                ' NumericUpDown throws ArgumentOutOfRangeException for a Value outside its range,
                ' so the result is clamped. Example: Value 95, Maximum 100 and PageIncrement 10
                ' give 100.
                Value = Math.Min(Maximum, Value + PageIncrement)
                ' The key is marked as used, and the base handler still runs afterwards, so
                ' KeyDown subscribers see Handled already set.
                e.Handled = True
            Case Keys.PageDown
                Value = Math.Max(Minimum, Value - PageIncrement)
                e.Handled = True
        End Select
        MyBase.OnKeyDown(e)
    End Sub

End Class

''' <summary>
''' 入力時の全選択、空欄時の既定値、バイト数での最大長、無効時の色を持つテキストボックスです。
''' </summary>
Public Class BasicTextBox
    Inherits TextBox

    Private _savedColors As Color()

    <Category("フレームワーク拡張")> _
    Public Property CustomFormatter As CustomFormatter

    <Category("フレームワーク拡張"), Description("空欄のままフォーカスを離れたときに入る値を取得または設定します。")> _
    Public Property DefaultValue As String = String.Empty

    <Category("フレームワーク拡張"), Description("フォーカスを得たときに全体を選択するかどうかを取得または設定します。")> _
    Public Property HighlightText As Boolean

    <Category("フレームワーク拡張"), Description("MaxLength を文字数とバイト数のどちらで数えるかを取得または設定します。")> _
    Public Property MaxLengthUnit As LengthUnit = LengthUnit.Char

    <Category("フレームワーク拡張")> _
    Public Property DisabledBackColor As Color = Color.Empty

    <Category("フレームワーク拡張")> _
    Public Property DisabledForeColor As Color = Color.Empty

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        If HighlightText Then SelectAll()
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' Whitespace counts as text, so only an empty box gets DefaultValue. It is set before
        ' MyBase.OnLeave so Leave handlers see it.
        If TextLength = 0 AndAlso Not String.IsNullOrEmpty(DefaultValue) Then Text = DefaultValue
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' Counted in bytes, the text is cut back to MaxLength bytes of the system code page.
        If MaxLengthUnit = LengthUnit.Byte AndAlso MaxLength > 0 Then
            Dim encoding As System.Text.Encoding = System.Text.Encoding.Default
            Dim length As Integer = Text.Length
            ' Characters are dropped from the end one at a time until the prefix fits. Example: in
            ' a code page where kana take two bytes, "ABあい" (6 bytes) with MaxLength 5 becomes
            ' "ABあ" (4 bytes).
            While length > 0 AndAlso encoding.GetByteCount(Text.Substring(0, length)) > MaxLength
                length -= 1
            End While
            If length < Text.Length Then
                ' The caret keeps its place unless it would be past the new end.
                Dim caret As Integer = Math.Min(SelectionStart, length)
                ' Assigning Text raises TextChanged again; that call finds the text fits and runs
                ' the base, so subscribers see only the trimmed text, and this call returns
                ' without raising it for the over-long text.
                Text = Text.Substring(0, length)
                SelectionStart = caret
                Return
            End If
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        _savedColors = SwitchDisabledColors(Me, _savedColors, DisabledBackColor, DisabledForeColor)
        MyBase.OnEnabledChanged(e)
    End Sub

End Class

''' <summary>
''' 画像、見出し (HeaderText) と説明 (DescriptionText) を並べて描くコマンドリンク形式のボタンです。
''' </summary>
Public Class CommandLinkButton
    Inherits Button

    Private _image As Image
    Private _headerText As String = String.Empty
    Private _descriptionText As String = String.Empty
    Private _imageVerticalAlign As VerticalAlign = VerticalAlign.Middle
    Private _textVerticalAlign As VerticalAlign = VerticalAlign.Middle

    ' The base class would draw the image itself, so it is kept here.
    <Category("フレームワーク拡張")> _
    Public Shadows Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
            ' Every property setter invalidates, so a change is repainted on the next paint.
            Invalidate()
        End Set
    End Property

    <Category("フレームワーク拡張")> _
    Public Property HeaderText() As String
        Get
            Return _headerText
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string so that OnPaint can measure and test Length
            ' without null checks.
            _headerText = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    <Category("フレームワーク拡張")> _
    Public Property DescriptionText() As String
        Get
            Return _descriptionText
        End Get
        Set(ByVal value As String)
            _descriptionText = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    <Category("フレームワーク拡張")> _
    Public Property ImageVerticalAlign() As VerticalAlign
        Get
            Return _imageVerticalAlign
        End Get
        Set(ByVal value As VerticalAlign)
            _imageVerticalAlign = value
            Invalidate()
        End Set
    End Property

    <Category("フレームワーク拡張")> _
    Public Property TextVerticalAlign() As VerticalAlign
        Get
            Return _textVerticalAlign
        End Get
        Set(ByVal value As VerticalAlign)
            _textVerticalAlign = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base draws the button face first, and the image and texts are painted over it.
        MyBase.OnPaint(e)
        ' There are 8 pixels around the image and between it and the text; the text block uses
        ' half of that (4) for Top and Bottom alignment.
        Const margin As Integer = 8
        Dim left As Integer = margin
        If _image IsNot Nothing Then
            e.Graphics.DrawImage(_image, left, AlignTop(_imageVerticalAlign, _image.Height, margin))
            ' The text column starts to the right of the image, plus another margin.
            left += _image.Width + margin
        End If
        ' Clamped at 0 so a control narrower than the image and its margins does not get a
        ' negative text width.
        Dim width As Integer = Math.Max(0, ClientSize.Width - left - margin)
        Dim color As Color = If(Enabled, ForeColor, SystemColors.GrayText)
        ' The description uses a regular font three quarters the size of the control's Font; it is
        ' created on every paint, so it is disposed here.
        Using descriptionFont As New Font(Font.FontFamily, Font.Size * 0.75F, FontStyle.Regular)
            ' Measuring with a fixed width and unlimited height gives the height of the header
            ' after word wrapping.
            Dim headerHeight As Integer = TextRenderer.MeasureText(e.Graphics, _headerText, Font, New Size(width, Integer.MaxValue), TextFormatFlags.WordBreak).Height
            ' An empty description takes no height and is not drawn.
            Dim descriptionHeight As Integer = If(_descriptionText.Length = 0, 0, _
                TextRenderer.MeasureText(e.Graphics, _descriptionText, descriptionFont, New Size(width, Integer.MaxValue), TextFormatFlags.WordBreak).Height)
            ' Header and description are aligned together as one block. Example: ClientSize.Height
            ' 60 with a 40-pixel block gives a top of 4 for Top, 10 for Middle and 16 for Bottom.
            Dim top As Integer = AlignTop(_textVerticalAlign, headerHeight + descriptionHeight, margin \ 2)
            TextRenderer.DrawText(e.Graphics, _headerText, Font, New Rectangle(left, top, width, headerHeight), color, TextFormatFlags.WordBreak)
            If descriptionHeight > 0 Then
                TextRenderer.DrawText(e.Graphics, _descriptionText, descriptionFont, New Rectangle(left, top + headerHeight, width, descriptionHeight), color, TextFormatFlags.WordBreak)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Middle ignores margin and centres the height. Bottom can give a negative top when height is
    ''' more than the client height.
    ''' </summary>
    Private Function AlignTop(ByVal align As VerticalAlign, ByVal height As Integer, ByVal margin As Integer) As Integer
        Select Case align
            Case VerticalAlign.Top
                Return margin
            Case VerticalAlign.Bottom
                Return ClientSize.Height - height - margin
            Case Else
                Return (ClientSize.Height - height) \ 2
        End Select
    End Function

End Class
