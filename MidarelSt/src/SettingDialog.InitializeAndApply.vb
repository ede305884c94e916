' Loads the project and option settings into the dialog's check boxes, sheets and text fields,
' lets the user edit local document links, and writes the values back on OK or Apply. Initialize
' fills each tab from Parameter.Project and OptionSetting, then disables OK and Apply and marks
' the dialog as saved. OK and Apply both run ConfirmChangeRule, then Check against a cloned
' Settings, then SetValues. SetValues writes into OptionSetting and Project, disconnects or resets
' lengths where needed, and invokes the success callback. IsSaved and _isChanged are shared state:
' document edits set IsSaved to False, and a successful apply sets IsSaved back to True and sets
' _isChanged.
Imports Midarel.St.Utilities.UI
Imports Midarel.St.UI.Forms.Control

Partial Public Class SettingDialog
    Inherits BaseWindow

#Region "定数宣言"

#End Region

#Region "フィールド"

#End Region

#Region "イベントハンドラ"

    ''' <summary>
    ''' ローカルドキュメント　編集ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LocalDocumentEditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles LocalDocumentEditButton.Click

        Try

            ' The active row is used both to read the target entry and to write the edited one
            ' back, so the sheet must not change while the dialog is open.
            Dim row As Integer = Me.LocalDocumentSheet.ActivePosition.Row
            Dim target As Entity.DocumentLinkEntity = Me._documentEditor.GetValue(row)

            Using dialog As New DocumentBrowseDialog
                dialog.Parameter = Me.Parameter
                ' The browse dialog receives every current link, together with the name and path
                ' of the entry being edited.
                dialog.DocumentLinks = Me._documentEditor.GetValues()

                dialog.DocumentName = target.Name
                dialog.FilePath = target.FilePath

                ' Only an OK result writes the row and clears IsSaved; cancelling leaves the
                ' editor and the saved state untouched.
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    Me._documentEditor.SetRow(row, dialog.DocumentName, dialog.FilePath)
                    Me.IsSaved = False
                End If
            End Using

            ' Button states are recomputed whatever the dialog result, because CanAdd, CanEdit and
            ' CanRemove depend on the editor's contents.
            Me.ChangeControlEnabled()

        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' ローカルドキュメント　削除ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LocalDocumentDeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles LocalDocumentDeleteButton.Click

        Try

            ' Message 1102 asks for confirmation, and any answer other than OK leaves the list
            ' unchanged; Remove takes no argument, so the editor itself decides which entry goes.
            If Me.MessageManager.Show(1102, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) _
                <> DialogResult.OK Then Exit Sub

            Me._documentEditor.Remove()

            Me.ChangeControlEnabled()
            Me.IsSaved = False

        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' OKボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OKActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles OKActionButton.Click

        ' OK and Apply share the same sequence, and OK additionally sets DialogResult and closes.
        ' Check must pass before SetValues runs, because SetValues writes to the live settings.
        Try

            If Not Me.ConfirmChangeRule() Then Exit Sub
            If Not Me.Check() Then Exit Sub

            Me.SetValues()

            ' Setting DialogResult to OK lets the caller tell a committed close apart from a
            ' Cancel close.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As ApplicationException
            ' ApplicationException is caught before Exception because VB uses the first Catch that
            ' matches, so it reaches its own display path.
            Me.ShowApplicationException(ex)

        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' キャンセルボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CancelActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CancelActionButton.Click

        Try

            ' Cancel only closes and sets no DialogResult; values written by an earlier Apply
            ' stay, because SetValues edits the settings objects directly.
            Me.Close()

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 適用ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ApplyActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ApplyActionButton.Click

        Try

            ' Runs the same checks and writes as OK but keeps the dialog open for further edits.
            If Not Me.ConfirmChangeRule() Then Exit Sub
            If Not Me.Check() Then Exit Sub

            Me.SetValues()

        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)

        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

#End Region

#Region "初期化"

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' The document editor is created in InitializeDocumentSetting, so ChangeControlEnabled has
        ' to come after it, or _documentEditor would still be Nothing.
        MyBase.Initialize()

        Me.InitializeViewSetting()
        Me.InitializeSpecifySetting()
        Me.InitializeOutputSetting()
        Me.InitializeFrameSetting()
        Me.InitializeDocumentSetting()

        Me.ChangeControlEnabled()

        ' This runs after all loading, so nothing done while filling the controls leaves OK,
        ' Apply, _isChanged or IsSaved in a changed state.
        Me.OKActionButton.Enabled = False
        Me.ApplyActionButton.Enabled = False

        Me._isChanged = False
        Me.IsSaved = True

    End Sub


    ''' <summary>
    ''' 表示設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeViewSetting()

        ' Row i of the sheet maps to ViewSetting(i), and rows past the end of the stored list
        ' default to checked; with 5 rows and 3 stored values, rows 3 and 4 show True.
        For row As Integer = 0 To Me.ViewSettingSheet.Rows.Count - 1

            If row >= Me.Parameter.Project.ViewSetting.Count Then
                Me.ViewSettingSheet.SetValue(0, row, True)

            Else
                Me.ViewSettingSheet.SetValue(0, row, Me.Parameter.Project.ViewSetting(row))
            End If

        Next

        Me.ViewSettingSheet.AutofitRowHeight()

        Me.UnitMessageDialogCheckBox.Checked = Me.Parameter.Project.IgnoreUnitConfirmMessage
        Me.ProjectMessageDialogCheckBox.Checked = Me.Parameter.Project.IgnoreProjectConfirmMessage

    End Sub


    ''' <summary>
    ''' Returns True only when OptionSetting is the very same object as the project's option entity,
    ''' not merely an equal one.
    ''' </summary>
    Private Function IsChangeableOutdoorSetting() As Boolean
        Return Object.ReferenceEquals(Me.OptionSetting, Me.Parameter.Project.OptionEntity)
    End Function

    ''' <summary>
    ''' 指定時設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeSpecifySetting()

        Me.PipingRuleCheckBox.Checked = Me.OptionSetting.Specify.PipingRuleCheck

        Me.OutdoorPipeLengthCheckBox.Checked = Me.OptionSetting.Specify.OutdoorPipeLengthCheck
        Me.IndoorPipeLengthCheckBox.Checked = Me.OptionSetting.Specify.IndoorPipeDiffCheck

        Me.IndoorCoolingCheckBox.Checked = Me.OptionSetting.Specify.IndoorCoolingCheck
        Me.IndoorCoolingCapacityCheckBox.Checked = Me.OptionSetting.Specify.IndoorOnlyCoolingCheck
        Me.IndoorSensibleCheckBox.Checked = Me.OptionSetting.Specify.IndoorOnlySensibleCheck
        Me.IndoorHeatingCheckBox.Checked = Me.OptionSetting.Specify.IndoorHeatingCheck
        Me.PriorityCoolingOnlyCheckBox.Checked = Me.OptionSetting.Specify.PriorityCoolingOnly

        Me.OutdoorCorrectionCheckBox.Checked = Me.OptionSetting.Specify.OutdoorCorrectionIgnoreCheck

        ' The box is checked only when the stored margin equals the ConnectingMargin constant
        ' exactly, so any other value shows unchecked.
        Me.ConnectingMarginCheckBox.Checked = Me.OptionSetting.Specify.ConnectingMargin = ConnectingMargin

        Me.EquivalentFactorCheckBox.Checked = Me.OptionSetting.Specify.EquivalentFactorCheck
        ' Assigning Value to a NumericUpDown outside its Minimum to Maximum range throws
        ' ArgumentOutOfRangeException.
        Me.EquivalentFactorNumericUpDown.Value = Me.OptionSetting.Specify.EquivalentFactor

        Me.EquivalentFactorNumericUpDown.DecimalPlaces = Me.OptionSetting.View.DecimalDigit
        ' The increment is one unit of the last shown decimal: DecimalDigit 2 gives 10^-2 = 0.01,
        ' and DecimalDigit 0 gives 1.
        Me.EquivalentFactorNumericUpDown.Increment = Convert.ToDecimal(10 ^ (-1 * Me.OptionSetting.View.DecimalDigit))

        Me.HorsepowerCheckBox.Checked = Me.OptionSetting.Specify.HorsepowerCheck

        ' Runs both handlers once with the loaded values, because assigning Checked its current
        ' value raises no CheckedChanged event.
        Me.IndoorCoolingCheckBox_CheckedChanged(Me, System.EventArgs.Empty)
        Me.PriorityCoolingOnlyCheckBox_CheckedChanged(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 出力設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeOutputSetting()

        Me.OutputIndoorNameCheckBox.Checked = Me.OptionSetting.Output.IndoorNameCheck
        Me.OutputIndoorTypeCheckBox.Checked = Me.OptionSetting.Output.IndoorTypeCheck
        Me.OutputIndoorModelCheckBox.Checked = Me.OptionSetting.Output.IndoorModelCheck
        Me.OutputIndoorPowerCheckBox.Checked = Me.OptionSetting.Output.IndoorPowerCheck
        Me.OutputIndoorCoolingCapacityCheckBox.Checked = Me.OptionSetting.Output.IndoorCoolingCapacityCheck
        Me.OutputIndoorHeatingCapacityCheckBox.Checked = Me.OptionSetting.Output.IndoorHeatingCapacityCheck
        Me.OutputIndoorFloorCheckBox.Checked = Me.OptionSetting.Output.IndoorFloorCheck
        Me.OutputIndoorTenantCheckBox.Checked = Me.OptionSetting.Output.IndoorTenantCheck

        Me.OutputOutdoorNameCheckBox.Checked = Me.OptionSetting.Output.OutdoorNameCheck
        Me.OutputOutdoorTypeCheckBox.Checked = Me.OptionSetting.Output.OutdoorTypeCheck
        Me.OutputOutdoorModelCheckBox.Checked = Me.OptionSetting.Output.OutdoorModelCheck
        Me.OutputOutdoorPowerCheckBox.Checked = Me.OptionSetting.Output.OutdoorPowerCheck
        Me.OutputOutdoorCentralCheckBox.Checked = Me.OptionSetting.Output.OutdoorCentralCheck

        Me.OutputPipeSizeCheckBox.Checked = Me.OptionSetting.Output.PipeSizeCheck
        Me.OutputPipeLengthCheckBox.Checked = Me.OptionSetting.Output.PipeLengthCheck

        Me.OutputCentralControllerCheckBox.Checked = Me.OptionSetting.Output.CentralControllerCheck
        ' A stored type that matches none of the three cases sets no radio button here.
        Select Case Me.OptionSetting.Output.OutputLineType

            Case OutputLineTypes.All
                Me.OutputLineAllRadioButton.Checked = True

            Case OutputLineTypes.Piping
                Me.OutputLinePipingRadioButton.Checked = True

            Case OutputLineTypes.Wiring
                Me.OutputLineWiringRadioButton.Checked = True

        End Select

        ' 出力項目設定
        Me.InitializeColumnVisibility(Me.TableSystemSheet, Me.OptionSetting.Output.SystemColumnVisibilities)
        Me.InitializeColumnVisibility(Me.TableIndoorSheet, Me.OptionSetting.Output.IndoorColumnVisibilities)
        Me.InitializeColumnVisibility(Me.TableOutdoorSheet, Me.OptionSetting.Output.OutdoorColumnVisibilities)

    End Sub

    ''' <summary>
    ''' The row index is the key into the collection, and a row with no entity shows as visible.
    ''' </summary>
    Private Sub InitializeColumnVisibility(ByVal sheet As SettingSheet, ByVal collection As Midarel.Entity.ColumnVisibilityCollection)

        For row As Integer = 0 To sheet.Rows.Count - 1

            Dim entity As Midarel.Entity.ColumnVisibilityEntity = collection.GetEntity(row)
            If entity Is Nothing Then
                sheet.SetValue(0, row, True)
            Else
                sheet.SetValue(0, row, entity.Visible)
            End If
        Next

        sheet.AutofitRowHeight()
        sheet.AutofitColumnWidth()

    End Sub

    ''' <summary>
    ''' 枠サイズ設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeFrameSetting()

        Me.DrawingFrameNameTextBox.Text = Me.OptionSetting.Frame.DrawingFrameName

        ' When the option's property name is null or empty, the system setting's PropertyName is
        ' used, provided Settings exists; otherwise the text box keeps its current text.
        If Not String.IsNullOrEmpty(Me.OptionSetting.Frame.DrawingPropertyName) Then
            Me.DrawingPropertyNameTextBox.Text = Me.OptionSetting.Frame.DrawingPropertyName

        ElseIf Me.Parameter.Settings IsNot Nothing Then
            Me.DrawingPropertyNameTextBox.Text = Me.Parameter.Settings.SystemSetting.PropertyName

        End If

        Me.DrawingNameTextBox.Text = Me.OptionSetting.Frame.DrawingName
        Me.DrawingDateTimePicker.Value = Me.OptionSetting.Frame.DrawingDate
        Me.DrawingNoTextBox.Text = Me.OptionSetting.Frame.DrawingNo
        Me.ElectricalProtectionCheckBox.Checked = Me.OptionSetting.Frame.ElectricalProtectionCheck
        Me.OutputActualSizeCheckBox.Checked = Me.OptionSetting.Frame.ActualSizeCheck
        ' The setting is nullable, and a missing value shows as unchecked.
        Me.ShieldWireDrawingCheckBox.Checked = Me.OptionSetting.Frame.ShieldWireDrawingCheck.GetValueOrDefault

        ' The date picker's display format comes from message 205.
        Me.DrawingDateTimePicker.CustomFormat = Me.MessageManager.GetMessage(205)

    End Sub

    ''' <summary>
    ''' ドキュメント設定初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeDocumentSetting()

        Me.UrlLinkTextBox.Text = Me.Parameter.Project.UrlLinkAddress

        ' The editor is built over the sheet and the project's link list; edits go to the editor,
        ' and the project's list is only replaced in SetDocumentSetting.
        Me._documentEditor = New Sheets.DocumentSettingEditor(Me.LocalDocumentSheet, Me.Parameter.Project.LocalDocumentLinks)
        Me._documentEditor.SetValue()

    End Sub

    ''' <summary>
    ''' コントロールの有効化変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeControlEnabled()

        Me.LocalDocumentAddButton.Enabled = Me._documentEditor.CanAdd
        Me.LocalDocumentEditButton.Enabled = Me._documentEditor.CanEdit
        Me.LocalDocumentDeleteButton.Enabled = Me._documentEditor.CanRemove

    End Sub

#End Region

#Region "チェック処理"

    ''' <summary>
    ''' Applies the dialog's specify values to a clone and runs the connecting checker on it, so a
    ''' failed check leaves the live settings untouched. Returns True without checking when Settings
    ''' is Nothing. The two lambdas returning True and False are callbacks whose use is up to
    ''' ConnectingChecker.
    ''' </summary>
    Private Function Check() As Boolean

        If Me.Parameter.Settings IsNot Nothing Then

            Dim clone As Midarel.Entity.Settings = Me.Parameter.Settings.Clone
            Me.SetSpecifyValue(clone.OptionSetting)

            ' When the margin check goes from on to off, the checker is skipped, and SetValues
            ' runs the disconnector instead.
            If Me.Parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck _
                AndAlso Not clone.OptionSetting.Specify.ConnectingMarginCheck Then

                Return True
            End If

            If Not New Calculater.ConnectingChecker(clone,
                Me.Parameter.Equipment,
                Function() True,
                Function() False).CheckAndUpdate() Then

                Return False
            End If

        End If

        Return True

    End Function

#End Region

#Region "変更処理"

    ''' <summary>
    ''' 変更を適用 （エラーが出る可能性がある場合は事前にCheckメソッドを用いてチェックする）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetValues()

        ' Captured before SetSpecifyValue overwrites it, so the on-to-off transition can be
        ' detected afterwards.
        Dim oldOptionIsConnectingMarginCheck As Boolean = Me.OptionSetting.Specify.ConnectingMarginCheck

        Me.SetMainViewSetting()

        Me.SetSpecifyValue(Me.OptionSetting)
        Me.SetOutputValue(Me.OptionSetting)
        Me.SetFrameValue(Me.OptionSetting)

        Me.SetDocumentSetting()

        ' Only the transition from on to off runs the disconnector; switching the check on, or
        ' leaving it as it was, does not.
        If oldOptionIsConnectingMarginCheck AndAlso Not Me.OptionSetting.Specify.ConnectingMarginCheck Then
            Dim cont As New Controller.SettingDisconnector(Me.Parameter.Settings)
            cont.Disconnect(False)

        End If

        ' The length reset runs after every option value has been written.
        If Me.Parameter.Settings IsNot Nothing Then
            Dim cont As New Controller.LengthController(Me.Parameter.Settings)
            cont.Reset()
        End If

        ' Reapplies the decimal places and step from the current DecimalDigit, the same way as
        ' during initialization.
        Me.EquivalentFactorNumericUpDown.DecimalPlaces = Me.OptionSetting.View.DecimalDigit
        Me.EquivalentFactorNumericUpDown.Increment = Convert.ToDecimal(10 ^ (-1 * Me.OptionSetting.View.DecimalDigit))

        Me.InvokeSuccessAction()

        ' IsSaved True marks the dialog as matching the stored values, while _isChanged stays True
        ' for the rest of the dialog's life once any apply succeeds.
        Me.IsSaved = True
        Me._isChanged = True

    End Sub


    ''' <summary>
    ''' Rows are written back by index, and rows past the end of the list are appended in order,
    ''' growing ViewSetting to the sheet's row count; list entries past the last sheet row are left
    ''' as they are.
    ''' </summary>
    Private Sub SetMainViewSetting()

        Dim value As Boolean

        For row As Integer = 0 To Me.ViewSettingSheet.Rows.Count - 1

            value = Me.ViewSettingSheet.GetValue(Of Boolean)(0, row)

            If row >= Me.Parameter.Project.ViewSetting.Count Then
                Me.Parameter.Project.ViewSetting.Add(value)

            Else
                Me.Parameter.Project.ViewSetting(row) = value
            End If

        Next

        Me.Parameter.Project.IgnoreUnitConfirmMessage = Me.UnitMessageDialogCheckBox.Checked
        Me.Parameter.Project.IgnoreProjectConfirmMessage = Me.ProjectMessageDialogCheckBox.Checked

    End Sub

    ''' <summary>
    ''' Called with both the clone in Check and the live OptionSetting in SetValues, so the check
    ''' sees exactly the values that will be stored.
    ''' </summary>
    Private Sub SetSpecifyValue(ByVal targetOption As Midarel.Entity.OptionEntity)

        targetOption.Specify.PipingRuleCheck = Me.PipingRuleCheckBox.Checked

        targetOption.Specify.OutdoorPipeLengthCheck = Me.OutdoorPipeLengthCheckBox.Checked
        targetOption.Specify.IndoorPipeDiffCheck = Me.IndoorPipeLengthCheckBox.Checked

        targetOption.Specify.IndoorCoolingCheck = Me.IndoorCoolingCheckBox.Checked
        targetOption.Specify.IndoorOnlyCoolingCheck = Me.IndoorCoolingCapacityCheckBox.Checked
        targetOption.Specify.IndoorOnlySensibleCheck = Me.IndoorSensibleCheckBox.Checked
        targetOption.Specify.IndoorHeatingCheck = Me.IndoorHeatingCheckBox.Checked
        targetOption.Specify.PriorityCoolingOnly = Me.PriorityCoolingOnlyCheckBox.Checked

        targetOption.Specify.OutdoorCorrectionIgnoreCheck = Me.OutdoorCorrectionCheckBox.Checked

        ' A checked box stores the ConnectingMargin constant and an unchecked box stores 0; a
        ' stored margin that matched neither becomes 0 after saving.
        targetOption.Specify.ConnectingMargin = If(Me.ConnectingMarginCheckBox.Checked, ConnectingMargin, 0)

        targetOption.Specify.EquivalentFactorCheck = Me.EquivalentFactorCheckBox.Checked
        targetOption.Specify.EquivalentFactor = Me.EquivalentFactorNumericUpDown.Value

        targetOption.Specify.HorsepowerCheck = Me.HorsepowerCheckBox.Checked

    End Sub

    Private Sub SetOutputValue(ByVal targetOption As Midarel.Entity.OptionEntity)

        targetOption.Output.IndoorNameCheck = Me.OutputIndoorNameCheckBox.Checked
        targetOption.Output.IndoorTypeCheck = Me.OutputIndoorTypeCheckBox.Checked
        targetOption.Output.IndoorModelCheck = Me.OutputIndoorModelCheckBox.Checked
        targetOption.Output.IndoorPowerCheck = Me.OutputIndoorPowerCheckBox.Checked
        targetOption.Output.IndoorCoolingCapacityCheck = Me.OutputIndoorCoolingCapacityCheckBox.Checked
        targetOption.Output.IndoorHeatingCapacityCheck = Me.OutputIndoorHeatingCapacityCheckBox.Checked
        targetOption.Output.IndoorFloorCheck = Me.OutputIndoorFloorCheckBox.Checked
        targetOption.Output.IndoorTenantCheck = Me.OutputIndoorTenantCheckBox.Checked

        targetOption.Output.OutdoorNameCheck = Me.OutputOutdoorNameCheckBox.Checked
        targetOption.Output.OutdoorTypeCheck = Me.OutputOutdoorTypeCheckBox.Checked
        targetOption.Output.OutdoorModelCheck = Me.OutputOutdoorModelCheckBox.Checked
        targetOption.Output.OutdoorPowerCheck = Me.OutputOutdoorPowerCheckBox.Checked
        targetOption.Output.OutdoorCentralCheck = Me.OutputOutdoorCentralCheckBox.Checked

        targetOption.Output.PipeSizeCheck = Me.OutputPipeSizeCheckBox.Checked
        targetOption.Output.PipeLengthCheck = Me.OutputPipeLengthCheckBox.Checked

        targetOption.Output.CentralControllerCheck = Me.OutputCentralControllerCheckBox.Checked
        ' Select Case True takes the first checked radio button; if none is checked,
        ' OutputLineType keeps its previous value.
        Select Case True

            Case Me.OutputLineAllRadioButton.Checked
                targetOption.Output.OutputLineType = OutputLineTypes.All

            Case Me.OutputLinePipingRadioButton.Checked
                targetOption.Output.OutputLineType = OutputLineTypes.Piping

            Case Me.OutputLineWiringRadioButton.Checked
                targetOption.Output.OutputLineType = OutputLineTypes.Wiring

        End Select

        Me.SetColumnVisibility(Me.TableSystemSheet, targetOption.Output.SystemColumnVisibilities)
        Me.SetColumnVisibility(Me.TableIndoorSheet, targetOption.Output.IndoorColumnVisibilities)
        Me.SetColumnVisibility(Me.TableOutdoorSheet, targetOption.Output.OutdoorColumnVisibilities)

    End Sub

    ''' <summary>
    ''' Mirrors InitializeColumnVisibility: an existing entity is updated, and a row with no entity
    ''' is added with its row index as the key.
    ''' </summary>
    Private Sub SetColumnVisibility(ByVal sheet As SettingSheet, ByVal collection As Midarel.Entity.ColumnVisibilityCollection)
        Dim visible As Boolean

        For row As Integer = 0 To sheet.Rows.Count - 1

            visible = CBool(sheet.GetValue(Of Boolean)(0, row))

            Dim entity As Midarel.Entity.ColumnVisibilityEntity = collection.GetEntity(row)
            If entity Is Nothing Then
                collection.Add(row, visible)
            Else
                entity.Visible = visible
            End If
        Next
    End Sub

    Private Sub SetFrameValue(ByVal targetOption As Midarel.Entity.OptionEntity)

        targetOption.Frame.DrawingFrameName = Me.DrawingFrameNameTextBox.Text
        targetOption.Frame.DrawingPropertyName = Me.DrawingPropertyNameTextBox.Text
        targetOption.Frame.DrawingName = Me.DrawingNameTextBox.Text
        targetOption.Frame.DrawingDate = Me.DrawingDateTimePicker.Value
        targetOption.Frame.DrawingNo = Me.DrawingNoTextBox.Text
        targetOption.Frame.ElectricalProtectionCheck = Me.ElectricalProtectionCheckBox.Checked
        targetOption.Frame.ActualSizeCheck = Me.OutputActualSizeCheckBox.Checked
        ' The check box's Boolean is stored into the nullable setting, so after a save it is never
        ' Nothing.
        targetOption.Frame.ShieldWireDrawingCheck = Me.ShieldWireDrawingCheckBox.Checked

    End Sub

    Private Sub SetDocumentSetting()

        Me.Parameter.Project.UrlLinkAddress = Me.UrlLinkTextBox.Text

        ' The project's list is cleared and refilled in the order GetValues returns, so the
        ' editor's entries fully replace the stored ones.
        Me.Parameter.Project.LocalDocumentLinks.Clear()
        Me.Parameter.Project.LocalDocumentLinks.AddRange(Me._documentEditor.GetValues)

    End Sub

    Private Sub InvokeSuccessAction()

        ' The success callback is optional, and Nothing means no notification is sent.
        If Me.SettingChangeSuccessAction IsNot Nothing Then
            Me.SettingChangeSuccessAction.Invoke()
        End If

    End Sub

#End Region

End Class
