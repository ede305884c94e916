' Handles the lifecycle, menus and toolbar of the design-condition dialog, which edits the sets
' held in Parameter.Project.OptionCollection. Each menu item forwards to a toolbar button through
' PerformClick, so each command's logic sits in the button handler. The New, Copy, Delete and
' name-selection handlers keep _selectedOption, _currentSelectedIndex and the name combo box in
' step. They raise Initializing while the list is refilled, so the combo box's
' SelectedIndexChanged handler skips its selection logic. The saved state is stored only as the
' enabled state of the save button and save menu item.
Imports System.IO
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.Common
Imports Midarel.St.KnowledgeBase
Imports Midarel.St.Logic
Imports Midarel.St.State
Imports Midarel.St.Util
Imports Midarel.Entity
Imports FCU = Midarel.Entity.Fcu
Imports FB = Midarel.Entity.FcuBill
Imports LogicTemperatureUnits = Midarel.Common.Util.ConvertUtils.TemperatureUnits
Imports VALRIVIA.Framework.Common


Partial Public Class DesignConditionDialog
    Inherits BaseWindow

#Region "初期化"

#Region "属性"

    ''' <summary>
    ''' 変更したか取得・設定します
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property IsSaved() As Boolean
        Get
            ' The dialog counts as saved exactly when the save button is disabled, so setting True
            ' disables both save controls and setting False enables them.
            Return Not Me.SaveToolStripButton.Enabled
        End Get

        Set(ByVal value As Boolean)
            ' The setter updates the menu item and the button together; the getter reads only the
            ' button, so the two must not be changed separately.
            Me.FileSaveToolStripMenuItem.Enabled = Not value
            Me.SaveToolStripButton.Enabled = Not value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property SettingChangeSuccessAction As System.Windows.Forms.MethodInvoker

#End Region

#End Region

#Region "イベント"

#Region "LOADED"
    ''' <summary>
    ''' The value-change handlers for the three numeric inputs are attached here, only when
    ''' IsChangeableOptionSetting returns True, so value changes made before the form is shown do
    ''' not reach them.
    ''' </summary>
    Private Sub SettingDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            If IsChangeableOptionSetting() Then
                AddHandler Me.IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingDryNumericUpDown_ValueChanged
                AddHandler Me.IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingWetNumericUpDown_ValueChanged
                AddHandler Me.RoomHumidityNumericUpDown.ValueChanged, AddressOf Me.RoomHumidityNumericUpDown_ValueChanged
            End If
        Catch ex As Exception
            ' Exceptions are shown to the user instead of escaping the Shown event.
            Me.ShowException(ex)
        End Try
    End Sub
#End Region

#Region "CLOSING"
    Private Sub SettingDialog_FormClosing(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                          Handles MyBase.FormClosing
        Try
            If e.CloseReason = CloseReason.ApplicationExitCall Then
                '前処理はCONTEXT画面で行うので、肯定と否定の場合はフォームを閉じる（EXCEL閉じた時、オブジェクト破棄されている為対応出来ない）
                Exit Try
            End If

            ' Yes validates with Check(False) and writes with SetValues(False), keeping the form
            ' open if validation fails; No closes without writing; Cancel keeps the form open.
            If Not Me.IsSaved Then

                Select Case Me.MessageManager.Show(MessageID.ConfirmFileSave, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Cancel
                        e.Cancel = True

                    Case Windows.Forms.DialogResult.Yes

                        If Not Check(False) Then
                            e.Cancel = True
                            Exit Try
                        End If

                        SetValues(False)

                End Select

            End If

        Catch ex As ApplicationException
            ' Any failure while prompting or saving keeps the form open, so unsaved edits are not
            ' lost by closing.
            Me.ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub

#End Region

#Region "CLOSED"
    Private Sub SettingDialog_FormClosed(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                                         Handles MyBase.FormClosed
        Try
            ' DialogResult becomes OK only when _isChanged is set; otherwise the form keeps
            ' whatever result it already had.
            If Me._isChanged Then
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
#End Region

#Region "メニュー"

#Region "ファイル"

    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles FileSaveToolStripMenuItem.Click

        ' Reuses the toolbar button's handler, so menu and toolbar saves behave identically.
        Me.SaveToolStripButton.PerformClick()

    End Sub

    Private Sub FileCloseToolStripMenuItem_Click(ByVal sender As Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles FileCloseToolStripMenuItem.Click

        ' Close raises FormClosing, which gives the unsaved-changes prompt.
        Me.Close()

    End Sub

#End Region

#Region "操作"

    Private Sub OperationNewToolStripMenuItem_Click(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles OperationNewToolStripMenuItem.Click

        Me.NewToolStripButton.PerformClick()

    End Sub

    Private Sub OperationCopyToolStripMenuItem_Click(ByVal sender As Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles OperationCopyToolStripMenuItem.Click

        Me.CopyToolStripButton.PerformClick()

    End Sub

    Private Sub OperationDeleteToolStripMenuItem_Click(ByVal sender As Object, _
                                                       ByVal e As System.EventArgs) _
                                                       Handles OperationDeleteToolStripMenuItem.Click

        Me.DeleteToolStripButton.PerformClick()

    End Sub

#End Region

#Region "ヘルプ"

    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles HelpAboutToolStripMenuItem.Click

        ' The splash window is shown modally over this dialog and disposed when it closes.
        Using sp = New SplashWindow
            sp.ShowDialog(Me)
        End Using

    End Sub

#End Region

#End Region

#Region "ツールバー"

#Region "保存"
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Nothing is written unless Check(False) passes. After writing, the combo box is refilled
        ' with Initializing set, so the refill does not run the selection-change logic.
        If Me.Check(False) Then
            Me.SetValues(False)
            Me.Initializing = True
            Me.InitializeOptionComboBox(False)
            Me.Initializing = False
        End If
    End Sub
#End Region

#Region "新規"
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        ' Pretreatment(True) must succeed before a set is added; a False result cancels the
        ' command with nothing changed.
        If Not Me.Pretreatment(True) Then
            Exit Sub
        End If

        Dim designCondition As TemperatureSourceCondition
        ' The new set takes the project's frequency, customer, vendor, current temperature unit
        ' and mode.
        designCondition = TemperatureSourceCondition.Create(CDbl(Parameter.Project.Frequency),
                                                            Parameter.Project.Customer,
                                                            Parameter.Project.Vendor,
                                                            Parameter.Project.OptionEntity.View.TemperatureUnit,
                                                            Parameter.IsProfessionalMode)
        Dim [option] As OptionEntity = Parameter.Project.OptionCollection.Append(designCondition)
        ' Initializing suppresses the SelectedIndexChanged logic while the combo box is refilled
        ' and the new set is selected; its values are loaded here.
        Me.Initializing = True
        ' The refill includes the appended set, so the index assigned below refers to it. For
        ' example, with 3 sets the new one is at index 3.
        Me.InitializeOptionComboBox(False)

        Me._selectedOption = [option]
        ' The new set is appended last, so its index is Count - 1. The combo box's own
        ' SelectedIndex shows its Name (the tool strip item's may write the item's type name).
        Me._currentSelectedIndex = Parameter.Project.OptionCollection.Count - 1
        Me.NameToolStripComboBox.ComboBox.SelectedIndex = Parameter.Project.OptionCollection.Count - 1
        ' InitializeSetting loads the controls from _selectedOption, so _selectedOption must
        ' already point to the new set.
        Me.InitializeSetting()
        Me.Initializing = False

        ' Setting IsSaved to True disables the save button and menu item.
        Me.IsSaved = True
    End Sub
#End Region

#Region "名称変更"
    Private Sub NameToolStripComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameToolStripComboBox.SelectedIndexChanged
        ' These two calls run on every selection change, including changes made while Initializing
        ' is set; only the code after the check below is skipped.
        Me.ChangeDropDownStyle()
        Me.ChangeControlEnabled()

        If Me.Initializing Then
            Exit Sub

        End If

        ' This check stops re-entry. When the selection is reverted at the Else branch, the event
        ' fires again with the index already equal to _currentSelectedIndex. For example, a change
        ' from 1 to 2 is refused, the index is set back to 1, and the handler exits here.
        If Not (Me._currentSelectedIndex <> Me.NameToolStripComboBox.SelectedIndex) Then
            Exit Sub

        End If

        '項目インデックス、値変更項目がある場合、保存するか確認してください
        If Me.IsChangeableOptionSetting() = False OrElse Me.Pretreatment(True) Then
            Me._currentSelectedIndex = Me.NameToolStripComboBox.SelectedIndex
            ' The combo box items are OptionEntity instances, so the selected item is the set to
            ' load.
            Me._selectedOption = DirectCast(Me.NameToolStripComboBox.SelectedItem, OptionEntity)
            Me.Initializing = True
            Me.InitializeSetting()
            Me.Initializing = False
        Else
            ' The previous selection is restored when Pretreatment refuses the change.
            Me.NameToolStripComboBox.SelectedIndex = Me._currentSelectedIndex

        End If

        If Me.IsChangeableOptionSetting = False Then
            ' When the setting cannot be changed, switching sets leaves the save controls enabled.
            Me.IsSaved = False
        End If
    End Sub
#End Region

#Region "複写"
    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        If Not Me.Pretreatment(True) Then
            Exit Sub
        End If

        Dim index As Integer
        ' AppendFrom copies the set at this position and appends the copy as the last item, which
        ' it also returns.
        index = Parameter.Project.OptionCollection.IndexOf(Me._selectedOption)

        Dim [option] As OptionEntity
        [option] = Parameter.Project.OptionCollection.AppendFrom(index)
        Me.Initializing = True
        Me.InitializeOptionComboBox(False)
        Me.Initializing = False

        Me._selectedOption = [option]
        ' _currentSelectedIndex is set before the combo box index, so the change event raised next
        ' stops at its index check. InitializeSetting is not rerun, and the controls keep the
        ' values of the set that was copied.
        Me._currentSelectedIndex = Parameter.Project.OptionCollection.Count - 1
        Me.NameToolStripComboBox.ComboBox.SelectedIndex = Parameter.Project.OptionCollection.Count - 1

        Me.IsSaved = True
    End Sub
#End Region

#Region "削除"

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Dim msgId As MessageID
        ' A set for which IsReferenced returns True gets a different confirmation message; any
        ' answer other than OK leaves the collection unchanged.
        If Me.IsReferenced(Me._selectedOption) Then
            msgId = MessageID.IsDeleteOptionReferenced

        Else
            msgId = MessageID.IsDeleteOption
        End If

        If Me.MessageManager.Show(msgId, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' The first set is selected before the removal, so that the list's position stays within
        ' the list, and its values are loaded after it. This requires at least one set to remain
        ' in the collection.
        Me.Initializing = True
        Me.NameToolStripComboBox.ComboBox.SelectedIndex = 0
        Parameter.Project.OptionCollection.Remove(Me._selectedOption)
        Me.InitializeOptionComboBox(False)

        ' After removal, the first remaining set is always the one shown. For example, deleting
        ' index 2 of 3 sets leaves 2, and set 0 is loaded.
        Me._selectedOption = Parameter.Project.OptionCollection(0)
        Me._currentSelectedIndex = 0
        Me.InitializeSetting()
        Me.Initializing = False

        ' Setting IsSaved to True disables the save controls after the deletion.
        Me.IsSaved = True

    End Sub
#End Region

#End Region

#Region "温度"

#Region "摂氏"
    Private Sub TemperatureCelsiusRadioButton_CheckedChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) _
                                                             Handles TemperatureCelsiusRadioButton.CheckedChanged
        Try

            ' CheckedChanged also fires when the button is unchecked, so the conversion runs only
            ' when Celsius becomes checked.
            If Me.TemperatureCelsiusRadioButton.Checked Then
                '初期化中ではない場合、
                If Not Me.Initializing Then
                    ' Outside initialization the value-change handlers are detached during the
                    ' conversion, so the converted values do not reach them. During initialization
                    ' the handlers are left as they are.
                    RemoveHandler Me.IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingDryNumericUpDown_ValueChanged
                    RemoveHandler Me.IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingWetNumericUpDown_ValueChanged
                    RemoveHandler Me.RoomHumidityNumericUpDown.ValueChanged, AddressOf Me.RoomHumidityNumericUpDown_ValueChanged
                End If

                ' Every temperature input is converted from Fahrenheit to Celsius in place.
                Me.ConvertAllUpdownTemperature(LogicTemperatureUnits.Fahrenheit,
                                               LogicTemperatureUnits.Celsius)

                '初期化中ではない場合、
                If Not Me.Initializing Then
                    AddHandler Me.IndoorCoolingDryNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingDryNumericUpDown_ValueChanged
                    AddHandler Me.IndoorCoolingWetNumericUpDown.ValueChanged, AddressOf Me.IndoorCoolingWetNumericUpDown_ValueChanged
                    AddHandler Me.RoomHumidityNumericUpDown.ValueChanged, AddressOf Me.RoomHumidityNumericUpDown_ValueChanged
                End If
            End If

        Catch ex As Exception
            ' A failed conversion is reported to the user instead of escaping the event.
            Me.ShowException(ex)
        End Try
    End Sub
#End Region

#End Region

#End Region

End Class
