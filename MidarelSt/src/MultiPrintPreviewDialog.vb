' Shows several printable documents in one window, one tab each, with a borderless print preview
' form placed inside every tab. The constructor copies the documents into a list and adds tabs in
' list order, so a tab's index equals its document's index. Only the first tab's preview is built
' up front. Each other tab gets its preview the first time it is selected, and a tab that already
' holds a control is left as it is. The window title comes from a standard print preview dialog.
Imports System.Windows.Forms
Imports System.Drawing.Printing

Public Class MultiPrintPreviewDialog
    Inherits BaseWindow

    Private _printableCollection As List(Of Document.IPrintable)


    Public Sub New()
        '帳票プレビュータブコントロールの初期化
        InitializeComponent()
    End Sub

    Public Sub New(ByVal printableCollection As IEnumerable(Of Document.IPrintable))

        Me.New()
        ' The list is a new copy, so later changes to the caller's sequence don't change which
        ' document a tab shows.
        Me._printableCollection = New List(Of Document.IPrintable)(printableCollection)

        If Me._printableCollection.Count = 0 Then
            Throw New ArgumentException("印刷ドキュメントは最低1つは必要です。", "printableCollection")
        End If

        'タブ作成
        Me.CreateTabPage()
        ' Tabs were added in list order, so tab 0 shows list item 0.
        Dim page As TabPage = Me.PrintPreviewTabControl.TabPages(0)
        Me.CreatePreviewControl(page, Me._printableCollection(0))

    End Sub

    ''' <summary>
    ''' タブコントロール内にタブページを作成する。
    ''' </summary>
    Private Sub CreateTabPage()

        For Each printable As Document.IPrintable In Me._printableCollection

            Dim tabPage As New TabPage With {.Text = printable.Title}
            Me.PrintPreviewTabControl.TabPages.Add(tabPage)

        Next

    End Sub
    Private Sub PrintPreviewTabControl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewTabControl.SelectedIndexChanged

        Try

            Dim selectedTab As TabPage = Me.PrintPreviewTabControl.SelectedTab
            ' A tab with no controls has no preview yet. SelectedIndex can index the list directly
            ' because tabs and documents share the same order.
            If selectedTab.Controls.Count = 0 Then
                Me.CreatePreviewControl(selectedTab, Me._printableCollection(Me.PrintPreviewTabControl.SelectedIndex))
            End If

        Catch ex As Exception

            ShowException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' 印刷プレビューコントロール（EnhancedPrintPreviewControl）を作成する。
    ''' </summary>
    ''' <param name="page">作成対象のタブ</param>
    ''' <param name="printable">プレビュー対象のドキュメント</param>
    Private Sub CreatePreviewControl(ByVal page As TabPage, ByVal printable As Document.IPrintable)

        ' TopLevel must be False before a form can be added to a tab's Controls. Dock Fill and no
        ' border make it fill the page like a plain control.
        Dim previewControl As New EnhancedPrintPreviewDialog With _
          {.Document = printable.GetPrintDocument(), _
           .TopLevel = False, _
           .Dock = DockStyle.Fill, _
           .ControlBox = False, _
           .FormBorderStyle = Windows.Forms.FormBorderStyle.None, _
           .DisplayPreviewStatus = False}

        ' A non-top-level form stays hidden until shown, even after it is added to a parent.
        previewControl.Show()

        'タブコントロールにプレビューコントロール追加
        page.Controls.Add(previewControl)

    End Sub

    ''' <summary>
    ''' 初期化処理。
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' The temporary dialog is only read for its default Text and is disposed right away.
        Using dummyDialog As New PrintPreviewDialog()
            'フォームタイトル設定
            Me.Text = dummyDialog.Text
        End Using

    End Sub
End Class
