Imports System.ComponentModel
Imports VALRIVIA.Framework.Globalization.Localizer

''' <summary>
''' フレームワークのフォームの基底クラスです。
''' </summary>
Public MustInherit Class AbstractForm
    Inherits Form
End Class

''' <summary>
''' 文言ファイル (CultureEntity) の文言をコントロール・メニュー・シートに当て、メッセージ、
''' ステータスバー、位置の記憶を受け持つフォームです。文言の項目は (フォーム名, コントロール名) を
''' キーとし、フォーム自身は (フォーム名, フォーム名) です。
''' </summary>
Public Class BasicForm
    Inherits AbstractForm

    ' Bounds of closed windows by form name, restored when a window of that name opens again.
    Private Shared ReadOnly _positions As New Dictionary(Of String, Rectangle)

    Private ReadOnly _messageManager As MessageManager
    Private ReadOnly _statusStripManager As New StatusStripManager()
    Private ReadOnly _controlManager As New ControlManager()
    Private _toolTip As ToolTip

    Public Sub New()
        MyBase.New()
        _messageManager = New MessageManager(Me)
    End Sub

    <Browsable(False)> _
    Public ReadOnly Property MessageManager() As MessageManager
        Get
            Return _messageManager
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property StatusStripManager() As StatusStripManager
        Get
            Return _statusStripManager
        End Get
    End Property

    ''' <summary>
    ''' LoadResource が当てる文言ファイルの内容です。
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CultureEntity As CultureEntity

    <Category("フレームワーク拡張"), Description("閉じたときの位置と大きさを、同じ名前のフォームを次に開くときに戻すかどうかを取得または設定します。"), DefaultValue(False)> _
    Public Property SavePosition As Boolean

    <Category("フレームワーク拡張"), Description("ステータスバーのサイズ変更グリップを、フォームの大きさを変えられるときだけ表示するかどうかを取得または設定します。"), DefaultValue(False)> _
    Public Property AutoSizingGrip As Boolean

    ''' <summary>
    ''' Gives the form its kept bounds before its handle is made, so that its tool strip panels are
    ''' first laid out after OnLoad as on a first opening. Under Mono a strip that the panel's first
    ''' layout moves to the second row still reports its old place until later, so the panel fitted
    ''' in OnLoad would leave the tool bar's row a few pixels high.
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        Dim bounds As Rectangle
        If Not DesignMode AndAlso SavePosition AndAlso _positions.TryGetValue(Name, bounds) Then
            StartPosition = FormStartPosition.Manual
            Me.Bounds = bounds
        End If
        MyBase.CreateHandle()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Not DesignMode Then
            Dim strip As StatusStrip = FindControls(Of StatusStrip)(Me).FirstOrDefault()
            _statusStripManager.StatusStrip = strip
            If strip IsNot Nothing Then
                If strip.Items.Count > 0 Then
                    _statusStripManager.StatusStripItem = strip.Items(0)
                End If
                If AutoSizingGrip Then
                    strip.SizingGrip = (FormBorderStyle = FormBorderStyle.Sizable OrElse FormBorderStyle = FormBorderStyle.SizableToolWindow)
                End If
            End If
            LoadResource()
        End If
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Lays the tool strips out again once the form is shown. Under Mono a strip laid out while its
    ''' image buttons have no parent yet measures them too wide and moves the last ones to its
    ''' overflow; when they come back, the overflow's own layout leaves them elsewhere than where
    ''' the strip draws them, so a click on the drawn button misses it.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        For Each strip As ToolStrip In FindControls(Of ToolStrip)(Me)
            strip.PerformLayout()
        Next
        MyBase.OnShown(e)
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If SavePosition AndAlso TopLevel Then
            _positions(Name) = If(WindowState = FormWindowState.Normal, Bounds, RestoreBounds)
        End If
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' CultureEntity の文言を当てます。CultureEntity が Nothing なら何もしません。
    ''' </summary>
    Protected Overridable Sub LoadResource()
        If CultureEntity Is Nothing Then Return
        MessageManager.Resource = CultureEntity.MessageResource
        Dim resource As ResourceCollection = CultureEntity.Resource
        If resource Is Nothing Then Return
        _statusStripManager.Resource = resource
        _controlManager.Resource = resource
        ApplyResource(resource, Me)
        For Each sheet As GrapeCity.Win.ElTabelle.Sheet In FindControls(Of GrapeCity.Win.ElTabelle.Sheet)(Me)
            _controlManager.Load(sheet)
            Call New StyleManager(CultureEntity.Style).Load(sheet)
            _statusStripManager.Load(sheet)
        Next
    End Sub

    Private Sub ApplyResource(ByVal resource As ResourceCollection, ByVal target As System.Windows.Forms.Control)
        ' Sheets get their texts through ControlManager, and inner forms load their own.
        If TypeOf target Is GrapeCity.Win.ElTabelle.Sheet Then Return
        Dim entity As ResourceEntity = resource.GetResourceEntity(New ResourceEntity(Name, target.Name))
        If entity IsNot Nothing Then
            If entity.Text IsNot Nothing Then target.Text = entity.Text
            If entity.ToolTipText IsNot Nothing Then
                If _toolTip Is Nothing Then _toolTip = New ToolTip()
                _toolTip.SetToolTip(target, entity.ToolTipText)
            End If
            If entity.Enabled.HasValue Then target.Enabled = entity.Enabled.Value
            If entity.Visible.HasValue Then target.Visible = entity.Visible.Value
            ' A combo box's choices are the entity's items, shown by Content and valued by Value.
            Dim combo As ComboBox = TryCast(target, ComboBox)
            If combo IsNot Nothing AndAlso entity.Items IsNot Nothing AndAlso entity.Items.Count > 0 Then
                combo.DataSource = Nothing
                combo.DisplayMember = "Content"
                combo.ValueMember = "Value"
                combo.DataSource = entity.Items.Select(Function(item) item.Clone()).ToList()
            End If
        End If
        Dim strip As ToolStrip = TryCast(target, ToolStrip)
        If strip IsNot Nothing Then
            ApplyResource(resource, strip.Items)
        End If
        For Each child As System.Windows.Forms.Control In target.Controls
            If Not TypeOf child Is Form Then ApplyResource(resource, child)
        Next
    End Sub

    Private Sub ApplyResource(ByVal resource As ResourceCollection, ByVal items As ToolStripItemCollection)
        For Each item As ToolStripItem In items
            Dim entity As ResourceEntity = resource.GetResourceEntity(New ResourceEntity(Name, item.Name))
            If entity IsNot Nothing Then
                If entity.Text IsNot Nothing Then item.Text = entity.Text
                If entity.ToolTipText IsNot Nothing Then item.ToolTipText = entity.ToolTipText
                If entity.Enabled.HasValue Then item.Enabled = entity.Enabled.Value
                If entity.Visible.HasValue Then item.Visible = entity.Visible.Value
            End If
            Dim dropDown As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
            If dropDown IsNot Nothing AndAlso dropDown.HasDropDownItems Then
                ApplyResource(resource, dropDown.DropDownItems)
            End If
        Next
    End Sub

    ''' <summary>
    ''' parent の中の T を、入れ子のフォームの中を除き、深さ優先で返します。
    ''' </summary>
    Private Shared Function FindControls(Of T As System.Windows.Forms.Control)(ByVal parent As System.Windows.Forms.Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As System.Windows.Forms.Control In parent.Controls
            If TypeOf child Is Form Then Continue For
            If TypeOf child Is T Then found.Add(DirectCast(child, T))
            found.AddRange(FindControls(Of T)(child))
        Next
        Return found
    End Function

End Class
