Namespace Globalization.Localizer

    ''' <summary>
    ''' 選択肢 (コンボボックス等) の 1 項目の文言と値です。
    ''' </summary>
    <Serializable()> _
    Public Class ResourceItem

        Public Property Content As String
        Public Property Description As String
        Public Property Value As Object
        ''' <summary>
        ''' Nullable, so an item can leave Enabled or Visible unset (Nothing), which is distinct
        ''' from an explicit True or False.
        ''' </summary>
        Public Property Enabled As Boolean?
        Public Property Visible As Boolean?

        Public Sub New()
        End Sub

        Public Sub New(ByVal content As String)
            Me.Content = content
        End Sub

        Public Sub New(ByVal content As String, ByVal value As Object)
            Me.Content = content
            Me.Value = value
        End Sub

        Public Sub New(ByVal content As String, ByVal description As String, ByVal value As Object)
            Me.Content = content
            Me.Description = description
            Me.Value = value
        End Sub

        ''' <summary>
        ''' The copy is shallow: strings are immutable, but a reference-type Value is shared between
        ''' the original and the clone.
        ''' </summary>
        Public Function Clone() As ResourceItem
            Return DirectCast(Me.MemberwiseClone(), ResourceItem)
        End Function

        ''' <summary>
        ''' A list control with no display member shows this text; it is Nothing while Content is
        ''' unset.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Content
        End Function

    End Class

End Namespace
