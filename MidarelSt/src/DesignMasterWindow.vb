' Hosts five child windows as borderless forms filling the tab pages of MainTabControl and runs
' them as steps of a wizard. Initialize builds each page through AppendInnerForm, which calls the
' window's non-public LoadResource and wires its PropertyChanged and FormClosed events back to
' this form. Moving forward across tabs validates every page passed. Leaving a page calls its
' SetValues, and entering one calls its SetRefreshBack. The menu, tool and status strips of one
' page at a time are merged into the master strips, tracked by _mergedWindow, and IsSaved is kept
' equal in both directions between this form and its pages.
Imports System.Reflection

Public Class DesignMasterWindow
    ''' <summary>
    ''' Index of the tab last reached through Selected. Selecting validates the pages from this
    ''' index up to, but not including, the target.
    ''' </summary>
    Private _previousSelectedTabIndex As Integer
    Private _isSaved As Boolean
    ''' <summary>
    ''' Child whose strips are currently merged into the master strips, or Nothing when none are.
    ''' </summary>
    Private _mergedWindow As BaseWindow

    Public Sub New()
        InitializeComponent()
    End Sub

    <Global.System.ComponentModel.BrowsableAttribute(False)> _
     Public Overrides Property IsSaved() As Boolean
        Get
            Return _isSaved
        End Get
        Set(ByVal value As Boolean)
            ' Raising only on a real change ends the echo: the value pushed to the pages comes
            ' back through InnerForm_PropertyChanged unchanged and stops here.
            If _isSaved <> value Then
                _isSaved = value
                OnPropertyChanged(Function() Me.IsSaved)
            End If
        End Set
    End Property

    Private Sub IndoorListWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception from the closing command cancels the close, so the form stays open
            ' after the error is shown.
            Dim command As New ClosingCommand(Me, MessageManager)
            command.Execute(e)
        Catch ex As ApplicationException
            ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

    Private Sub DesignMasterWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' When the whole application is exiting, the owner is neither updated nor shown again.
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                Return
            End If

            If Not TypeOf Owner Is BaseWindow Then
                Return
            End If

            ' The owner takes over this form's refresh, saved and changed flags, refreshes back to
            ' the current history's Guid and is shown again.
            Dim parent As BaseWindow = DirectCast(Owner, BaseWindow)
            parent.IsRefresh = IsRefresh
            parent.IsSaved = IsSaved
            parent.IsChanged = IsChanged

            parent.SetRefreshBack(CurrentHistory.Guid)
            parent.Show()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UnitConnectionWindow_RefreshData(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.RefreshData
        ' Only the first control of the selected tab is looked at, and tabs whose first control is
        ' not a WizardWindow are ignored.
        Dim wizardWindow As WizardWindow = TryCast(MainTabControl.SelectedTab.Controls.OfType(Of Control)().FirstOrDefault(), WizardWindow)
        If wizardWindow Is Nothing Then Return

        wizardWindow.SetRefresh()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub MainTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MainTabControl.SelectedIndexChanged
        Dim window As BaseWindow = TryCast(MainTabControl.SelectedTab.Controls.OfType(Of Control)().FirstOrDefault(), BaseWindow)
        If window Is Nothing Then Return

        MergeToolStrip(window)
    End Sub

    Private Sub MainTabControl_Selecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles MainTabControl.Selecting
        ' Going from tab 1 to tab 4 gives Enumerable.Range(1, 3), which is pages 1, 2 and 3, so
        ' the target page itself is not validated. Each page in the range must hold a WizardWindow
        ' for First to succeed.
        Try
            ' 向左移動則不作驗證
            If e.TabPageIndex < _previousSelectedTabIndex Then Return

            ' (Index, Page)
            Dim q =
                From i In Enumerable.Range(_previousSelectedTabIndex, e.TabPageIndex - _previousSelectedTabIndex)
                Select New With {
                    .PageIndex = i,
                    .Page = MainTabControl.TabPages(i)
                }

            ' (Page, Wizard Window)
            Dim q2 =
                From a In q
                Select New With {
                    .PageIndex = a.PageIndex,
                    .Page = a.Page,
                    .WizardWindow = a.Page.Controls.OfType(Of WizardWindow)().First()
                }

            ' Page Index, Page, Wizard Window, Validation Message
            Dim q3 =
                From a In q2
                Select New With {
                    .PageIndex = a.PageIndex,
                    .Page = a.Page,
                    .WizardWindow = a.WizardWindow,
                    .Message = a.WizardWindow.ValidateWhenMoveForward()
                }

            ' Page Index, Page, Wizard Window, Validation Message
            Dim q4 =
                From a In q3
                Where Not String.IsNullOrEmpty(a.Message)

            ' (Page, Validation Message)
            Dim q5 =
                From a In q4
                Select New With {
                    .Page = a.Page,
                    .Message = a.Message
                }

            ' The queries are lazy, so FirstOrDefault validates the pages in order and stops at
            ' the first one with a message, and later pages are not validated.
            Dim item = q5.FirstOrDefault()
            If item IsNot Nothing Then
                MessageBox.Show(item.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            End If
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        End Try
    End Sub

    Private Sub MainTabControl_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles MainTabControl.Selected
        Dim wizardWindow As WizardWindow = TryCast(e.TabPage.Controls.OfType(Of Control)().FirstOrDefault(), WizardWindow)
        If wizardWindow IsNot Nothing Then
            wizardWindow.SetRefreshBack(CurrentHistory.Guid)
        End If

        ' The index is stored only once a selection has completed, so a Selecting that was
        ' cancelled keeps the old index.
        _previousSelectedTabIndex = e.TabPageIndex
    End Sub

    Private Sub MainTabControl_Deselected(ByVal sender As Object, ByVal e As TabControlEventArgs) Handles MainTabControl.Deselected
        Dim wizardWindow As WizardWindow = TryCast(e.TabPage.Controls.OfType(Of Control)().FirstOrDefault(), WizardWindow)
        If wizardWindow Is Nothing Then Return

        ' Leaving a page stores its values through SetValues.
        wizardWindow.SetValues()
    End Sub

    Private Sub DesignMasterWindow_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
        Select Case e.PropertyName
            Case "IsSaved"
                ' Each page that changes raises InnerForm_PropertyChanged, which sets the same
                ' value back here and is absorbed by the setter's equality check.
                For Each innerForm As BaseWindow In GetInnerForms()
                    innerForm.IsSaved = Me.IsSaved
                Next
        End Select
    End Sub

    Private Sub InnerForm_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' AppendInnerForm is the only place that attaches this handler, and only to BaseWindow
        ' children, so the cast holds.
        Dim innerForm As BaseWindow = DirectCast(sender, BaseWindow)

        Select Case e.PropertyName
            Case "IsSaved"
                Me.IsSaved = innerForm.IsSaved
        End Select
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        AppendInnerForm(Of IndoorListWindow)(IndoorListTabPage)
        AppendInnerForm(Of UnitConnectionWindow)(UnitConnectionTabPage)
        AppendInnerForm(Of UnitConnectionDrawWindow)(UnitConnectionDrawTabPage)
        AppendInnerForm(Of BmsSettingDialog)(BmsSettingTabPage)
        AppendInnerForm(Of PrintAndCheckWindow)(PrintAndCheckTabPage)

        ' Starting at 0 makes the first forward move validate from the first tab.
        _previousSelectedTabIndex = 0

        ' Merges the first page's strips right away instead of waiting for a selection change.
        MergeToolStrip(IndoorListTabPage)
    End Sub

    Private Sub AppendInnerForm(Of TWindows As {BaseWindow, New})(ByVal targetTabPage As TabPage)
        Dim childForm As New TWindows

        ' The child shares this form's parameter and history and starts with the same flags.
        childForm.Parameter = Me.Parameter
        childForm.CurrentHistory = Me.CurrentHistory
        childForm.IsSaved = Me.IsSaved
        childForm.IsChanged = Me.IsChanged

        ' 讓子窗體內嵌到TabPage
        childForm.TopLevel = False
        childForm.Dock = DockStyle.Fill
        childForm.FormBorderStyle = FormBorderStyle.None
        ' Clearing the minimum size stops the child's own minimum from limiting how it fills the
        ' page.
        childForm.MinimumSize = Size.Empty

        With childForm
            .Initializing = True
            ' LoadResource is found by reflection on the concrete type with non-public instance
            ' flags. Initializing is True only while it runs.
            GetType(TWindows).GetMethod("LoadResource", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(childForm, Nothing)
            .Initializing = False

            ' Handlers are attached after loading, so property changes raised inside LoadResource
            ' do not reach this form.
            AddHandler childForm.PropertyChanged, AddressOf InnerForm_PropertyChanged
            AddHandler childForm.FormClosed, AddressOf InnerForm_FormClosed
            targetTabPage.Controls.Add(childForm)

            .Show()
        End With
    End Sub

    Private Sub MergeToolStrip(ByVal page As TabPage)
        ' The page's first control must be a WizardWindow for this cast.
        Dim wizardWindow = CType(page.Controls.OfType(Of Control).FirstOrDefault(), WizardWindow)

        MergeToolStrip(wizardWindow)
    End Sub

    Private Sub MergeToolStrip(ByVal inner As BaseWindow)
        ' Reverting first keeps the master strips from ever holding items of two pages at once.
        RevertMergeToolStrip()

        ToolStripManager.Merge(inner.MainMenuStrip, Me.MasterMenuStrip)
        ToolStripManager.Merge(inner.MainToolStrip, Me.MasterToolStrip)
        ToolStripManager.Merge(inner.MainStatusStrip, Me.MasterStatusStrip)
        ' Remembered so that the next revert targets exactly these strips.
        _mergedWindow = inner
    End Sub

    Private Sub RevertMergeToolStrip()
        ' The page merged last is named, since nothing is reverted before the first merge.
        If _mergedWindow Is Nothing Then Return
        ToolStripManager.RevertMerge(Me.MasterMenuStrip, _mergedWindow.MainMenuStrip)
        ToolStripManager.RevertMerge(Me.MasterToolStrip, _mergedWindow.MainToolStrip)
        ToolStripManager.RevertMerge(Me.MasterStatusStrip, _mergedWindow.MainStatusStrip)
        _mergedWindow = Nothing
    End Sub

    Private Sub InnerForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' A page closed by its own Exit or Back takes its items off the master strips now: once its
        ' strips are disposed, a revert through them finds nothing and no other page can merge.
        If sender Is _mergedWindow Then RevertMergeToolStrip()
    End Sub

    Private Function GetInnerForms() As IEnumerable(Of BaseWindow)
        Dim tabPages = MainTabControl.TabPages.OfType(Of TabPage)()
        ' Pages that are empty, or whose first control is not a BaseWindow, are left out.
        Return tabPages.Select(Function(page) page.Controls.OfType(Of Control)().FirstOrDefault()).OfType(Of BaseWindow)()
    End Function
End Class
