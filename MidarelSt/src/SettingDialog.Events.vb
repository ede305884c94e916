' Event handling for a settings dialog: it reports unsaved state through the OK and Apply buttons,
' guards closing with a save prompt, keeps several check boxes consistent, and manages a
' document-link sheet. IsSaved is the shared state: editing handlers set it to False, which
' enables OK and Apply, and FormClosing reads it back to decide whether to ask about saving. The
' constructor runs InitializeComponent before AddEventHandler, so the controls exist when the
' handlers are attached. A close passes through FormClosing, which may cancel it, and then
' FormClosed, which turns a recorded change into an OK dialog result.
Imports VALRIVIA.Framework.UI.Forms.Control
''' <summary>
''' 設定ダイアログクラス
''' </summary>
''' <remarks></remarks>
Partial Public Class SettingDialog
    Inherits BaseWindow

#Region "メンバ変数"
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 設定項目
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)> _
    Public Property OptionSetting() As Midarel.Entity.OptionEntity
        Get
            ' Returns the backing field directly, with no copy and no default value.
            Return Me._optionSetting
        End Get
        Set(ByVal value As Midarel.Entity.OptionEntity)
            Me._optionSetting = value
        End Set
    End Property
    ''' <summary>
    ''' 現在のページテキスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)>
    Public Property CurrentPage() As Integer
        Get
            ' The page is the selected tab's zero-based index, so reads and writes go straight
            ' through the tab control; for example, setting 2 selects the third tab.
            Return Me.MainTabControl.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            Me.MainTabControl.SelectedIndex = value
        End Set
    End Property
    ''' <summary>
    ''' 保存状態
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' Saved state has no field of its own and is read back from the OK button, so the
            ' dialog counts as saved exactly when OK is disabled.
            Return Not (Me.OKActionButton.Enabled)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False enables both OK and Apply, and setting True disables both, which keeps
            ' the two buttons in step with the flag.
            Me.OKActionButton.Enabled = Not (value)
            Me.ApplyActionButton.Enabled = Not (value)
        End Set
    End Property
    ''' <summary>
    ''' 設定変更成功処理
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)>
    Public Property SettingChangeSuccessAction() As System.Windows.Forms.MethodInvoker
        Get
            ' The delegate is only stored and returned here and is not invoked anywhere in this
            ' file.
            Return Me._SettingChangeSuccessAction
        End Get
        Set(ByVal value As System.Windows.Forms.MethodInvoker)
            Me._SettingChangeSuccessAction = value
        End Set
    End Property
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Me.InitializeComponent()
        ' Windows フォーム デザイナで InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.AddEventHandler()
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' フォームクロージングイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SettingDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any exception while prompting or saving cancels the close, so a failure leaves the
        ' dialog open with its edits intact.
        Try
            'アプリケーション終了時は処理を行わない
            If (e.CloseReason = CloseReason.ApplicationExitCall) Then
                Exit Sub
            End If
            If (Not Me.IsSaved) Then
                ' Yes means save and close, and Cancel means stay open. No has no Case, so it
                ' falls through and the close goes ahead with nothing written.
                Dim ret As DialogResult = Me.MessageManager.Show(MessageID.ConfirmFileSave, _
                                                                 MessageBoxButtons.YesNoCancel, _
                                                                 MessageBoxIcon.Question)
                Select Case ret
                    Case DialogResult.Yes
                        ' Both the change-rule confirmation and the value check must pass before
                        ' SetValues writes anything. If either one fails, the close is cancelled
                        ' rather than the edit being discarded.
                        If (Not Me.ConfirmChangeRule()) Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        If (Not Me.Check()) Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        Call Me.SetValues()
                    Case DialogResult.Cancel
                        e.Cancel = True
                        Exit Sub
                End Select
            End If
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' フォームクロースイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SettingDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
        Handles MyBase.FormClosed
        Try
            '設定変更がされている場合は、DialogResultにOKを設定する
            If (Me._isChanged) Then
                ' _isChanged, not IsSaved, decides the result, so the caller sees OK whenever
                ' _isChanged was set, regardless of how the close was triggered.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室内冷房チェック変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub IndoorCoolingCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles IndoorCoolingCheckBox.CheckedChanged
        Try
            ' The capacity-check panel is usable only while indoor cooling is checked. Unchecking
            ' cooling disables the panel but leaves the values of its boxes as they were.
            Me.IndoorCapacityCheckFlowLayoutPanel.Enabled = Me.IndoorCoolingCheckBox.Checked
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室内冷房能力チェックボックスチェック変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub IndoorCoolingCapacityCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles IndoorCoolingCapacityCheckBox.CheckedChanged
        Try
            ' Together with the sensible handler, this makes the two boxes mutually exclusive.
            ' Clearing the other box fires its handler again, but that box is then unchecked, so
            ' nothing further changes and there is no loop.
            If (Me.IndoorCoolingCapacityCheckBox.Checked) Then
                Me.IndoorSensibleCheckBox.Checked = False
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 室内冷房顕熱能力チェックボックスチェック変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub IndoorSensibleCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles IndoorSensibleCheckBox.CheckedChanged
        Try
            ' This mirrors the cooling-capacity rule: checking this box clears the
            ' cooling-capacity box.
            If (Me.IndoorSensibleCheckBox.Checked) Then
                Me.IndoorCoolingCapacityCheckBox.Checked = False
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 冷房専用チェック変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PriorityCoolingOnlyCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles PriorityCoolingOnlyCheckBox.CheckedChanged
        Try
            If (Me.PriorityCoolingOnlyCheckBox.Checked) Then
                ' The heating box is disabled whenever cooling-only is checked, including during
                ' initialization.
                Me.IndoorHeatingCheckBox.Enabled = False
                ' Values are cleared only outside initialization, so loaded settings are shown as
                ' stored. After loading, turning on cooling-only clears heating, the
                ' heating-capacity output, and row 0 columns 9 and 17 to 19 of the indoor sheet.
                If (Not Me.Initializing) Then
                    Me.IndoorHeatingCheckBox.Checked = False                    '暖房チェック
                    Me.OutputIndoorHeatingCapacityCheckBox.Checked = False      '暖房能力出力チェック
                    Me.TableIndoorSheet.SetValue(0, 9, False)
                    Me.TableIndoorSheet.SetValue(0, 17, False)
                    Me.TableIndoorSheet.SetValue(0, 18, False)
                    Me.TableIndoorSheet.SetValue(0, 19, False)
                End If
            Else
                ' Turning cooling-only off re-enables the heating box but does not restore the
                ' values cleared above.
                Me.IndoorHeatingCheckBox.Enabled = True
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 裕度ダブルクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConnectingMarginLabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles ConnectingMarginLabel.DoubleClick
        Try
            ' When IsChangeableOutdoorSetting returns True, the double-click does nothing. The
            ' password dialog appears only when it returns False.
            If (Me.IsChangeableOutdoorSetting()) Then
                Exit Sub
            End If
            Using dlg As New PasswordDialog()
                ' Any result other than OK, including simply closing the password dialog, leaves
                ' the margin check box hidden.
                If (dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK) Then
                    Exit Sub
                End If
                Me.ConnectingMarginCheckBox.Visible = True
            End Using
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 接続配管長さ裕度変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConnectingMarginCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ConnectingMarginCheckBox.CheckedChanged
        ' The caption shows the margin value itself: checked gives the Integer 5 and unchecked
        ' gives 0, each converted to text.
        Me.ConnectingMarginCheckBox.Text = If(Me.ConnectingMarginCheckBox.Checked, 5, 0).ToString
    End Sub
    ''' <summary>
    ''' 検証イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConnectingMarginLabel_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles ConnectingMarginLabel.Validating
        ' Cancelling validation on empty text keeps focus on the label until it has text.
        If String.IsNullOrEmpty(Me.ConnectingMarginLabel.Text) Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' CADとPDFタブ時　セル入力処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LocalDocumentSheet_EnteredCell(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles LocalDocumentSheet.EnteredCell
        Try
            ' Entering a cell and resizing the selection both recompute which buttons are enabled,
            ' so the buttons follow the current cell and selection.
            Me.ChangeControlEnabled()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' CADとPDFタブ時　セル選択サイズ変更処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LocalDocumentSheet_SelectionSizeChanged(ByVal sender As Object, _
                                                           ByVal e As GrapeCity.Win.ElTabelle.SelectionSizeChangedEventArgs) _
        Handles LocalDocumentSheet.SelectionSizeChanged
        Try
            Me.ChangeControlEnabled()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' CADとPDFタブ時　追加処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LocalDocumentAddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles LocalDocumentAddButton.Click
        Try
            Using dlg As New DocumentBrowseDialog
                ' The browse dialog receives the editor's current links, so it knows which
                ' documents are already listed before one is added.
                dlg.Parameter = Me.Parameter
                dlg.DocumentLinks = Me._documentEditor.GetValues()
                If (dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                    Me._documentEditor.Add(dlg.DocumentName, dlg.FilePath)
                    ' Setting IsSaved to False enables OK and Apply and makes FormClosing prompt
                    ' about saving.
                    Me.IsSaved = False
                End If
            End Using
            ' This runs on both the OK and the cancel path, so the button states match the editor
            ' after the browse dialog closes.
            Me.ChangeControlEnabled()
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
#End Region
End Class
