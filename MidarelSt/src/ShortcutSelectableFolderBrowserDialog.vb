' Shows a folder-picker dialog whose tree lists ready drives, visible folders and .lnk shortcuts
' that point to folders, and returns the chosen folder path. Each node's ImageIndex marks its kind
' (drive, folder or shortcut), and its Tag holds the real path it stands for. Child nodes are
' loaded only when a node expands: a blank placeholder child gives unexpanded nodes an expander
' until then. Setting SelectedPath walks the tree from a drive down to that folder and selects it.
' The new-folder button creates a folder on disk and starts a one-time label edit, which renames
' it on disk.
Imports System.IO
Imports System.Xml.Serialization

Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.Util

''' <summary>
''' ショートカットフォルダを選択することのできるFolderBrowserDialog代替クラス
''' </summary>
''' <remarks></remarks>
Public Class ShortcutSelectableFolderBrowserDialog
#Region "定数"
    ''' <summary>
    ''' ノードのImageリストのインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum FolderImageIndex
        ''' <summary>
        ''' Values are used as ImageIndex on nodes, and other code compares against them to tell
        ''' drive, folder and shortcut nodes apart.
        ''' </summary>
        Drive = 0
        ClosedFolder
        OpenedFolder
        Shortcut
    End Enum

    ''' <summary>
    ''' ファイルのImageリストのインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum FileImageIndex
        Shortcut = 0
    End Enum
#End Region

#Region "プロパティ"
    Private _selectedPath As String
    ''' <summary>
    ''' 選択パスを取得/設定する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlIgnore()> _
    Public Property SelectedPath() As String
        Get
            ' Not refreshed from the tree on every selection; it changes only through the setter
            ' or when OK is clicked.
            Return _selectedPath
        End Get
        Set(ByVal value As String)
            _selectedPath = value
            ' Re-walks the tree so the matching node becomes selected; an empty value clears the
            ' selection instead.
            UpdateSelectedPath()
        End Set
    End Property
#End Region

#Region "イベント"

    Private Sub FolderTreeView_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTreeView.BeforeCollapse
        Try
            Dim node As TreeNode = e.Node
            ' Drive nodes keep their drive icon; only folder nodes switch back to the
            ' closed-folder icon.
            If node.ImageIndex = FolderImageIndex.Drive Then Return

            node.ImageIndex = FolderImageIndex.ClosedFolder
            node.SelectedImageIndex = FolderImageIndex.ClosedFolder
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FolderTreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles FolderTreeView.BeforeExpand
        Try
            Dim node As TreeNode = e.Node
            ' Tag holds the full path of the drive or folder, so it is used as the root to list.
            Dim rootPath As String = node.Tag

            FolderTreeView.BeginUpdate()
            ' Removes the placeholder, or children from an earlier expand, so each expand reloads
            ' the current contents of the disk.
            node.Nodes.Clear()
            node.Nodes.AddRange(GetFolderNodes(rootPath))
            ' Shortcuts come after subfolders, so folders are listed first under each node.
            node.Nodes.AddRange(GetShortcutNodes(rootPath))

            ' Returning here still runs the Finally block, so EndUpdate is matched for drive nodes
            ' too.
            If node.ImageIndex = FolderImageIndex.Drive Then Return

            node.ImageIndex = FolderImageIndex.OpenedFolder
            node.SelectedImageIndex = FolderImageIndex.OpenedFolder
        Catch ex As Exception
            ShowException(ex)
        Finally
            FolderTreeView.EndUpdate()
        End Try
    End Sub

    Private Sub FolderTreeView_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles FolderTreeView.AfterLabelEdit
        Try
            ' Label is Nothing when the edit ended with no change, so the folder keeps its name.
            If e.Label Is Nothing Then Return
            ' Drive nodes have no parent and are never renamed.
            If e.Node.Parent Is Nothing Then Return
            If e.Label = String.Empty Then
                e.CancelEdit = True
                Return
            End If

            If PathUtils.ContainsInvalidFileNameChars(e.Label) Then
                e.CancelEdit = True
                Return
            End If

            If Not PathUtils.IsValidName(e.Label) Then
                e.CancelEdit = True
                Return
            End If

            ' The parent's Tag is its full path, so the new name is joined to it to get the target
            ' path.
            Dim newFullPath As String = Path.Combine(e.Node.Parent.Tag.ToString, e.Label)

            ' Rejects a name already used by a sibling node, folder or shortcut, which may not yet
            ' exist on disk as a folder.
            For Each outFolder As TreeNode In e.Node.Parent.Nodes
                If outFolder Is e.Node Then Continue For

                If outFolder.Text = e.Label Then
                    e.CancelEdit = True
                    Return
                End If
            Next

            If Directory.Exists(newFullPath) Then
                e.CancelEdit = True
                Return
            End If

            'Directory名を変更する
            Dim oldFullPath As String = e.Node.Tag.ToString

            Directory.Move(oldFullPath, newFullPath)
            ' Tag must follow the rename, because expanding, OK and the new-folder button all read
            ' the path from Tag.
            e.Node.Tag = newFullPath

            FolderTreeView.SelectedNode = e.Node
        Catch ex As Exception
            e.CancelEdit = True
            ShowException(ex)
        Finally
            ' Editing is turned on only by the new-folder button, so it is turned off again here
            ' whether the rename succeeded or not.
            FolderTreeView.LabelEdit = False
        End Try
    End Sub

    Private Sub FolderTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles FolderTreeView.AfterSelect
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FolderTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolderTreeView.DoubleClick
        Try
            If FolderTreeView.SelectedNode Is Nothing Then Return
            ' Only shortcut nodes react; double-clicking a folder keeps the default expand and
            ' collapse behavior.
            If Not FolderTreeView.SelectedNode.ImageIndex = FolderImageIndex.Shortcut Then Return

            Dim targetPath As String = FolderTreeView.SelectedNode.Tag.ToString
            ' Uses the setter, so the tree navigates to the shortcut's target folder and selects
            ' it there.
            Me.SelectedPath = targetPath
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub MakeNewFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeNewFolderButton.Click
        Try
            Dim selectedNode As TreeNode = FolderTreeView.SelectedNode
            ' With nothing selected the root is empty, and Directory.Exists on an empty string is
            ' false, so the handler returns.
            Dim rootPath As String = If(selectedNode Is Nothing, String.Empty, selectedNode.Tag.ToString)

            ' Also stops when the selected folder has been removed from disk since it was listed.
            If Not Directory.Exists(rootPath) Then Return

            ' Expanding first loads the existing children, so the node added next is not cleared
            ' by a later first expand.
            selectedNode.Expand()
            Dim folderPath As String = GetNewFolderPath(rootPath)
            Directory.CreateDirectory(folderPath)
            Dim newFolderNode As TreeNode = GetFolderNode(folderPath)
            selectedNode.Nodes.Add(newFolderNode)

            If Not selectedNode.IsExpanded Then
                selectedNode.Expand()
                ' If the node was still collapsed, expanding reloads its children from disk and
                ' drops the node added above, so the freshly loaded node for the same path is
                ' looked up.
                newFolderNode = GetFolderEqualNode(folderPath, selectedNode.Nodes)
            End If
            FolderTreeView.SelectedNode = newFolderNode
            FolderTreeView.LabelEdit = True
            newFolderNode.BeginEdit()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OKActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKActionButton.Click
        Try
            ' Writes the field directly to skip the setter's tree walk; the button is enabled only
            ' while a node is selected.
            _selectedPath = FolderTreeView.SelectedNode.Tag.ToString
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "Initialize"
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        FolderTreeView.Nodes.Clear()
        ' Drive nodes must exist before UpdateSelectedPath, because its walk starts from these
        ' roots; a path set before this point is applied here.
        FolderTreeView.Nodes.AddRange(GetDriveNodes)
        UpdateSelectedPath()
        ChangeControlEnabled()
    End Sub
    Private Sub ChangeControlEnabled()
        OKActionButton.Enabled = FolderTreeView.SelectedNode IsNot Nothing
        ' Shortcut nodes point elsewhere, so a new folder can only be created under a drive or
        ' folder node.
        MakeNewFolderButton.Enabled = FolderTreeView.SelectedNode IsNot Nothing AndAlso Not FolderTreeView.SelectedNode.ImageIndex = FolderImageIndex.Shortcut
    End Sub
#End Region

#Region "ツリーノード取得系"
    Private Function GetDriveNodes() As TreeNode()
        Dim nodes As New List(Of TreeNode)
        For Each drive As DriveInfo In DriveInfo.GetDrives
            Try
                ' Drives that are not ready, such as empty removable drives, are left out.
                If Not drive.IsReady Then Continue For

                Dim node As New TreeNode(drive.Name, FolderImageIndex.Drive, FolderImageIndex.Drive)
                node.Tag = drive.Name

                ' If the drive cannot be listed, the exception skips this drive entirely and the
                ' loop continues with the next one.
                If Directory.GetDirectories(drive.Name).Length > 0 Then
                    ' Placeholder child so the drive shows an expander; BeforeExpand replaces it
                    ' with real nodes.
                    node.Nodes.Add(String.Empty)
                End If

                nodes.Add(node)
            Catch ex As Exception
                Trace.TraceError(ex.ToString)
            End Try
        Next
        Return nodes.ToArray
    End Function

    ''' <summary>
    ''' rootPath直下のフォルダを表すノードを作成する
    ''' </summary>
    ''' <param name="rootPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderNodes(ByVal rootPath As String) As TreeNode()
        Dim nodes As New List(Of TreeNode)
        Try
            For Each directoryPath As String In Directory.GetDirectories(rootPath)
                Dim node As TreeNode = GetFolderNode(directoryPath)
                If node Is Nothing Then Continue For

                nodes.Add(node)
            Next
        Catch ex As Exception
            ' A failure to list rootPath yields an empty array rather than an error, so the node
            ' expands with no folder children.
            Trace.TraceError(ex.ToString)
        End Try
        Return nodes.ToArray
    End Function
    ''' <summary>
    ''' フォルダ（フォルダパス）を表すノードを作成する
    ''' </summary>
    ''' <param name="directoryPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderNode(ByVal directoryPath As String) As TreeNode
        Try
            ' Hidden or system folders return Nothing, and callers skip them.
            If Not IsFolderNodeVisible(directoryPath) Then Return Nothing
            Dim node As New TreeNode(Path.GetFileName(directoryPath), FolderImageIndex.ClosedFolder, FolderImageIndex.ClosedFolder)
            node.Tag = directoryPath
            ' The placeholder is added when the folder has subfolders or shortcuts; it is not
            ' checked whether those would pass the visibility filters.
            If Directory.GetDirectories(directoryPath).Length > 0 _
             OrElse Directory.GetFiles(directoryPath, "*.lnk").Length > 0 Then
                node.Nodes.Add(String.Empty)
            End If

            Return node
        Catch ex As Exception
            Trace.TraceError(ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' フォルダノードが表示対象であるか返す
    ''' </summary>
    ''' <param name="folderPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsFolderNodeVisible(ByVal folderPath As String) As Boolean
        Dim di As New DirectoryInfo(folderPath)
        ' A folder is shown only when neither its Hidden nor its System attribute bit is set.
        Return _
            (di.Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden _
            AndAlso Not (di.Attributes And FileAttributes.System) = FileAttributes.System
    End Function

    ''' <summary>
    ''' rootPath直下のショットカットを表すノードを作成する
    ''' </summary>
    ''' <param name="rootPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetShortcutNodes(ByVal rootPath As String) As TreeNode()
        Dim nodes As New List(Of TreeNode)
        Try
            ' A shortcut that cannot be read is skipped, and the other shortcuts are still listed.
            For Each linkFile As String In Directory.GetFiles(rootPath, "*.lnk")
                Try
                    ' The Windows Script Host shell object reads the .lnk file so its target path
                    ' can be resolved.
                    Dim shortcut As IWshRuntimeLibrary.IWshShortcut = CType(New IWshRuntimeLibrary.WshShellClass().CreateShortcut(linkFile), IWshRuntimeLibrary.IWshShortcut)

                    If IsShortcutNodeVisible(shortcut.TargetPath) Then
                        ' The node text is the .lnk file name, extension included, while the Tag
                        ' is the target folder, so selecting it yields the target path.
                        Dim node As New TreeNode(Path.GetFileName(linkFile), FolderImageIndex.Shortcut, FolderImageIndex.Shortcut)
                        node.Tag = shortcut.TargetPath
                        nodes.Add(node)
                    End If
                Catch ex As Exception
                    Trace.TraceError(ex.ToString)
                End Try
            Next
        Catch ex As Exception
            Trace.TraceError(ex.ToString)
        End Try
        Return nodes.ToArray
    End Function

    ''' <summary>
    ''' ショートカットノードが表示対象であるか返す
    ''' </summary>
    ''' <param name="targetPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsShortcutNodeVisible(ByVal targetPath As String) As Boolean
        ' Targets starting with a directory separator, such as "\\server\share", are left out; the
        ' target must be an existing directory that is itself not hidden or system, so shortcuts
        ' to files are dropped.
        Return (
            Not targetPath.StartsWith(Path.DirectorySeparatorChar) _
            AndAlso
            (
                Directory.Exists(targetPath)
            ) AndAlso
                IsFolderNodeVisible(targetPath)
        )
    End Function

    Private Sub UpdateSelectedPath()
        If String.IsNullOrEmpty(_selectedPath) Then
            FolderTreeView.SelectedNode = Nothing
            Return
        End If

        Try
            FolderTreeView.BeginUpdate()
            ' Splits the path on the separator and drops empty parts, e.g. "C:\Users\a" becomes
            ' "C:", "Users" and "a".
            Dim parts As New List(Of String)(_selectedPath.Split(New Char() {Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries))

            Dim target As TreeNode = Nothing
            Dim targets As TreeNodeCollection = FolderTreeView.Nodes
            For no As Integer = 0 To parts.Count - 1
                ' Rebuilds the path one level deeper on each pass, e.g. "C:", then "C:\Users",
                ' then "C:\Users\a"; matching each against the node Tags is left to
                ' PathUtils.PathEquals.
                Dim folder As String = String.Join(Path.DirectorySeparatorChar, parts.GetRange(0, no + 1).ToArray)
                target = GetFolderEqualNode(folder, targets)
                ' When a level is not found, target is Nothing, so the selection is cleared rather
                ' than stopping at the deepest matching ancestor.
                If target Is Nothing Then Exit For

                If Not no = parts.Count - 1 Then
                    ' Expanding raises BeforeExpand, which loads the children that the next pass
                    ' searches.
                    target.Expand()
                    targets = target.Nodes
                End If
            Next
            FolderTreeView.SelectedNode = target

            If FolderTreeView.SelectedNode IsNot Nothing Then
                FolderTreeView.SelectedNode.EnsureVisible()
            End If
        Finally
            FolderTreeView.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first node among the given siblings whose Tag matches the path, or Nothing when
    ''' none does.
    ''' </summary>
    Private Function GetFolderEqualNode(ByVal folderPath As String, ByVal nodes As TreeNodeCollection) As TreeNode
        For Each node As TreeNode In nodes
            If PathUtils.PathEquals(folderPath, node.Tag.ToString) Then
                Return node
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "New Folder用"
    Private Function GetNewFolderPath(ByVal rootPath As String) As String
        ' Number 1 uses message 3201 as the folder name; higher numbers format message 3202 with
        ' the number.
        Dim createName As Func(Of Integer, String) = Function(no As Integer) If(no <= 1, Path.Combine(rootPath, Me.MessageManager.GetMessage(3201)), Path.Combine(rootPath, String.Format(Me.MessageManager.GetMessage(3202), no)))
        Dim folderNo As Integer = 1
        ' Counts up until a name is free, e.g. if the names for 1 and 2 exist, the name for 3 is
        ' returned.
        Do While Directory.Exists(createName(folderNo))
            folderNo += 1
        Loop
        Return createName(folderNo)
    End Function
#End Region

End Class
