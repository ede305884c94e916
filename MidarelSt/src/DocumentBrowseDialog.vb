''' <summary>
''' A modal dialog for entering or editing a document's name and file path, checked against a set of
''' existing document links. The caller sets DocumentName, FilePath and DocumentLinks before
''' Initialize runs. Initialize copies the first two into the text boxes, so they serve as the
''' baseline for detecting edits. Each text change re-runs ChangeControlState, which enables OK only
''' when both fields are filled, something differs from the baseline, and no changed value clashes
''' with an existing link. OK copies the text boxes back into the properties and closes with
''' DialogResult.OK.
''' </summary>
Public Class DocumentBrowseDialog
    Inherits BaseWindow

#Region "Constant"

    ''' <summary>
    ''' Uses the OpenFileDialog pattern format: a description, a pipe, then the semicolon-separated
    ''' extensions that the dialog lists.
    ''' </summary>
    Private Const Filter As String = "Document Files(*.xls;*.xlsx;*.doc;*.docx;*.pdf)|*.xls;*.xlsx;*.doc;*.docx;*.pdf"

#End Region

#Region "Field"

    Private _documentName As String = String.Empty
    Private _filePath As String = String.Empty
    Private _documentLinks As Entity.DocumentLinkCollection

#End Region

#Region "Constructor"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

#Region "Property"

    <ComponentModel.Browsable(False)> _
    Public Property DocumentName() As String
        Get
            Return _documentName
        End Get
        Set(ByVal value As String)
            _documentName = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal value As String)
            _filePath = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public WriteOnly Property DocumentLinks() As IEnumerable(Of Entity.DocumentLinkEntity)
        Set(ByVal value As IEnumerable(Of Entity.DocumentLinkEntity))
            ' Wraps the given sequence for the NameExists and PathExists lookups. It must be
            ' assigned before the user edits either field, because both checks use it once a value
            ' differs from the baseline.
            _documentLinks = New Entity.DocumentLinkCollection(value)
        End Set
    End Property

#End Region

#Region "Event Handler"

    Private Sub NameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameTextBox.TextChanged
        Try
            ChangeControlState()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FilePathTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilePathTextBox.TextChanged
        Try
            ChangeControlState()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        Try
            Using ofd As New OpenFileDialog()
                ' Seeds the dialog with the current path. On cancel the text box is left
                ' unchanged, so no change check runs.
                ofd.FileName = FilePathTextBox.Text
                ofd.Filter = Filter

                If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    FilePathTextBox.Text = ofd.FileName
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OKActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKActionButton.Click
        ' Does not call IsSavable itself; it relies on OKActionButton being disabled while the
        ' input is invalid.
        _documentName = NameTextBox.Text
        _filePath = FilePathTextBox.Text

        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region "Method"

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        NameTextBox.Text = _documentName
        FilePathTextBox.Text = _filePath

        ' Both boxes now equal the baseline, so IsEdited is false and OK starts disabled.
        ChangeControlState()
    End Sub

    Private Function IsSavable() As Boolean
        If String.IsNullOrEmpty(NameTextBox.Text) OrElse String.IsNullOrEmpty(FilePathTextBox.Text) Then
            Return False
        End If

        If Not IsEdited() Then
            Return False
        End If

        ' A value is checked for duplicates only when it changed, so the document's own entry
        ' never counts as a clash. Example: renaming "Spec" to "Plan" fails if a link named "Plan"
        ' exists.
        If _documentName <> NameTextBox.Text AndAlso _documentLinks.NameExists(NameTextBox.Text) Then
            Return False
        End If

        If _filePath <> FilePathTextBox.Text AndAlso _documentLinks.PathExists(FilePathTextBox.Text) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsEdited() As Boolean
        Return (_documentName <> NameTextBox.Text) OrElse (_filePath <> FilePathTextBox.Text)
    End Function

    Private Sub ChangeControlState()
        OKActionButton.Enabled = IsSavable()

        ' Clears first so that a resolved clash loses its error. Each field then gets its own
        ' error independently.
        InputErrorProvider.Clear()
        If _documentName <> NameTextBox.Text AndAlso _documentLinks.NameExists(NameTextBox.Text) Then
            InputErrorProvider.SetError(NameTextBox, MessageManager.GetMessage(3001))
        End If

        If _filePath <> FilePathTextBox.Text AndAlso _documentLinks.PathExists(FilePathTextBox.Text) Then
            InputErrorProvider.SetError(FilePathTextBox, MessageManager.GetMessage(3001))
        End If
    End Sub

#End Region

End Class
