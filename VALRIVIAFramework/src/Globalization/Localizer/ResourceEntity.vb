Imports System.Xml.Serialization

Namespace Globalization.Localizer

    ''' <summary>
    ''' 画面 (Window)・コントロール (Control)・列 (Column)・行 (Row) をキーとする文言と表示設定です。
    ''' </summary>
    <Serializable()> _
    Public Class ResourceEntity

        ''' <summary>
        ''' These four strings form the key that IsSameKey compares. A part left Nothing, such as
        ''' Column and Row for a plain control, matches an empty string.
        ''' </summary>
        <XmlAttribute()> Public Property Window As String
        <XmlAttribute()> Public Property Control As String
        <XmlAttribute()> Public Property Column As String
        <XmlAttribute()> Public Property Row As String

        Public Property Text As String
        Public Property ToolTipText As String
        ''' <summary>
        ''' Nullable settings stay Nothing when not given, so "not specified" is kept apart from
        ''' False or zero.
        ''' </summary>
        Public Property Enabled As Boolean?
        Public Property Visible As Boolean?
        Public Property MinimumWidth As Integer?
        Public Property MinimumHeight As Integer?
        Public Property MaxLength As Integer?
        Public Property LengthAsByte As Boolean?

        ''' <summary>
        ''' Items starts as an empty list, so a new entity never returns Nothing here. The setter
        ''' stores whatever list it is given, Nothing included.
        ''' </summary>
        Private _items As New List(Of ResourceItem)
        <XmlArrayItem("Item")> _
        Public Property Items As List(Of ResourceItem)
            Get
                Return _items
            End Get
            Set(ByVal value As List(Of ResourceItem))
                _items = value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal window As String, ByVal control As String)
            ' Column and Row are left Nothing, which IsSameKey treats as empty.
            Me.New(window, control, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal window As String, ByVal control As String, ByVal column As String, ByVal row As String)
            Me.Window = window
            Me.Control = control
            Me.Column = column
            Me.Row = row
        End Sub

        ''' <summary>
        ''' キー (Window, Control, Column, Row) が等しいかを返します。Nothing と空文字は同じに扱います。
        ''' </summary>
        Public Function IsSameKey(ByVal other As ResourceEntity) As Boolean
            ' All four parts must match. For example, ("Main", "btnOk", Nothing, Nothing) matches
            ' ("Main", "btnOk", "", ""), but not ("main", "btnOk", "", ""), because the comparison
            ' is ordinal and case-sensitive.
            Return other IsNot Nothing AndAlso _
                SameKeyPart(Me.Window, other.Window) AndAlso SameKeyPart(Me.Control, other.Control) AndAlso _
                SameKeyPart(Me.Column, other.Column) AndAlso SameKeyPart(Me.Row, other.Row)
        End Function

        Private Shared Function SameKeyPart(ByVal x As String, ByVal y As String) As Boolean
            ' If maps Nothing to an empty string before the ordinal comparison.
            Return String.Equals(If(x, String.Empty), If(y, String.Empty), StringComparison.Ordinal)
        End Function

    End Class

End Namespace
