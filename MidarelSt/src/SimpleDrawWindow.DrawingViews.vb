' Handles the drawing window's toolbar and control events: changing the outdoor unit type,
' starting drags from the equipment explorer bar, the buttons for the piping, wiring, blueprint,
' system, annotation and list views, deleting the selected unit, and copying the zoom level back
' on Ctrl+scroll. Every view button runs the same sequence on the current outdoor number. It
' rebuilds positions in _designManager, runs the piping rule check through _pipeController and
' shows any warnings. It then sets _graphics.ExportType and calls one _graphics draw method. Last,
' it re-applies the zoom from the zoom combo box text and recolours the connected list, and the
' Finally block puts ExportType back to Normal. The type-change and delete handlers also redraw,
' store state and clear IsSaved when they succeed.
Imports Midarel.Common
Imports Midarel.St.Calculater
Imports Midarel.St.Graphics
Imports ST.Library.UI.UILib
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.UI.Forms.Windows

Partial Public Class SimpleDrawWindow
    Inherits DrawWindowBase

    ''' <summary>
    ''' Applies a new outdoor unit type picked in the combo box, either adding an outdoor unit if
    ''' none is selected yet or changing the current one, then recreates its draw object, rechecks
    ''' piping rules, redraws and marks the document unsaved. IsSaved is captured first so an
    ''' ApplicationException can roll the flag back along with the combo selection.
    ''' </summary>
    Private Sub OutdoorTypeComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '変更前の保存状態を格納する
        Dim wasSaved As Boolean = Me.IsSaved
        ' Defaults to Outdoor so that a failure before the current setting is read, for example
        ' inside AddOutdoor, still reverts the combo box to a defined value.
        Dim last As UnitTypes = UnitTypes.Outdoor
        Try
            '0:ダミー要素または文字列が選択された場合は処理を行わない。
            If Not TypeOf OutdoorTypeToolStripComboBox.SelectedValue Is Integer Then Return
            '室外機未選択の場合はそのまま処理を続行する
            If Me.CurrentOutdoorNo <= 0 Then
                ' A number of zero or less means no outdoor unit is current yet. The steps below
                ' use CurrentOutdoorNo as it stands after this call.
                AddOutdoor()
            Else
                ' Remembers the unit type in effect before the change so the combo box can be put
                ' back if the change is refused or throws.
                last = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo).UnitType
                ' When ChangeOutdoor returns False, the selection is reverted and the handler
                ' returns before anything is redrawn or IsSaved is cleared, so the saved state is
                ' untouched.
                If Not ChangeOutdoor() Then
                    Me.OutdoorTypeToolStripComboBox.SelectedValue = CInt(last)
                    Return
                End If
            End If
            ' The draw object is dropped and rebuilt because the old one reflects the previous
            ' unit type. Remove is only called when an object exists for this number.
            ChangeUnitControlEnabled()
            If _designManager.GetDrawObject(Me.CurrentOutdoorNo) IsNot Nothing Then
                _designManager.Remove(Me.CurrentOutdoorNo)
            End If
            _designManager.Create(Me.CurrentOutdoorNo)

            ' 再描画を行う。
            _pipeController.CheckInfo(_designManager.GetDrawObject(Me.CurrentOutdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)
            ' Drawing happens after the rule check, so the check's warning messages are shown
            ' before the redrawn diagram.
            DrawUnit()
            ' The undo state is only stored when IsStorable allows it. The document is still
            ' marked unsaved either way.
            If IsStorable() Then
                StoreState()
            End If

            Me.IsSaved = False
        Catch ex As ApplicationException
            ' An ApplicationException undoes the visible effects: the combo box goes back to the
            ' previous type and IsSaved to its value before the change.
            ShowApplicationException(ex)
            Me.OutdoorTypeToolStripComboBox.SelectedValue = CInt(last)
            Me.IsSaved = wasSaved
        Catch ex As Exception
            ' Any other exception is traced and reported with a generic message. The combo
            ' selection and IsSaved are left as they are at that point.
            Trace.Write(ex)
            Me.MessageManager.Show(MessageID.PresentationLayerUnknown, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the information toolbar button's checked state in step with the window: closing the
    ''' window unchecks the button.
    ''' </summary>
    Private Sub InformationDisplayWindow_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Me.InformationToolStripButton.Checked = False
    End Sub

    ''' <summary>
    ''' Starts a drag from the equipment explorer bar, with the group key compared
    ''' case-insensitively. The drag payload is a colon-separated string whose first field is the
    ''' EquipmentTypes value as an integer. Items in any other group start no drag.
    ''' </summary>
    Private Sub EquipmentExplorerBar_ItemDragging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.CancelableItemEventArgs) Handles EquipmentExplorerBar.ItemDragging
        Select Case e.Item.Group.Key.ToUpperInvariant()
            Case "INDOOR"
                ' The last two characters of the item key are the model type, so a key ending in
                ' "05" gives ModelTypes value 5. A new indoor unit number is reserved here, before
                ' the drop, and kept in _createIndoorNo.
                _modelType = CType(Integer.Parse(e.Item.Key.TakeRight(2), Globalization.CultureInfo.InvariantCulture), ModelTypes)
                _createIndoorNo = Parameter.Settings.ZoneSetting.GetNewUnitNo()
                ' Payload is "type:unitNo", with the indoor EquipmentTypes value followed by the
                ' newly reserved unit number.
                Dim dragDropElement As String = String.Format("{0}:{1}", CInt(EquipmentTypes.Indoor), _createIndoorNo)
                Dim explorerBar = CType(e.Item.ExplorerBar, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
                explorerBar.DoDragDrop(dragDropElement, DragDropEffects.Copy)
            Case "BRANCH"
                ' For branch items the last two characters of the key are the branch number, which
                ' becomes the second payload field.
                Dim branchNo As Integer = Integer.Parse(e.Item.Key.TakeRight(2), Globalization.CultureInfo.InvariantCulture)
                Dim dragDropElement As String = String.Format("{0}:{1}", CInt(EquipmentTypes.Branch), branchNo)
                Dim explorerBar = CType(e.Item.ExplorerBar, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
                explorerBar.DoDragDrop(dragDropElement, DragDropEffects.Copy)
            Case "OTHER"
                ' The branch number is taken from the two digits after "FSUnit" anywhere in the
                ' key. A key containing "LongPipe" also sets the third field: "FSUnit03LongPipe"
                ' gives branch 3 and a payload ending ":3:True". Without "LongPipe" the payload
                ' ends ":False".
                Dim reg As New System.Text.RegularExpressions.Regex("FSUnit(?<BRANCH>\d{2})")
                Dim branchNo = Integer.Parse(reg.Match(e.Item.Key).Result("${BRANCH}"), Globalization.CultureInfo.InvariantCulture)
                Dim isLongPipe = e.Item.Key.Contains("LongPipe")
                Dim dragDropElement As String = String.Format("{0}:{1}:{2}", CInt(EquipmentTypes.FSUnit), branchNo, isLongPipe)
                Dim explorerBar = CType(e.Item.ExplorerBar, Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar)
                explorerBar.DoDragDrop(dragDropElement, DragDropEffects.Copy)
        End Select
    End Sub

#Region "配管部材"
#Region "配管ボタン"
    ''' <summary>
    ''' Redraws the current outdoor unit's piping view. RebuildPosition runs first so the rule check
    ''' and the drawing both see up-to-date positions. The drawing proceeds whether or not the check
    ''' reported warnings.
    ''' </summary>
    Private Sub PipingToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PipingToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo
            _designManager.RebuildPosition(outdoorNo)

            ' Match shows all returned message IDs in one warning dialog when the check yields
            ' any, and does nothing otherwise.
            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            ' The piping view is drawn in Normal export mode. Normal is also what the Finally
            ' block restores.
            _graphics.ExportType = ExportType.Normal

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawPipingObject(unitObject, False)

            'ストップウォッアボタン停止.
            stw.Stop()

            ' The zoom is re-applied from the combo box only when its text is a whole number, so
            ' "150" gives a zoom of 1.5. Non-numeric text leaves the control's current zoom
            ' unchanged.
            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            ' Unlike the type-change handler, any exception here goes straight to a message box
            ' with the exception's own text.
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Resetting in Finally means a failed draw cannot leave _graphics in a non-Normal
            ' export mode for later drawing.
            _graphics.ExportType = ExportType.Normal
        End Try

    End Sub
#End Region

#Region "配線ボタン"
    ''' <summary>
    ''' Same sequence as the piping button, but draws the wiring view of the current outdoor unit.
    ''' </summary>
    Private Sub WiringToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiringToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo
            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Normal

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawWiringObject(unitObject)

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region
#End Region

#Region "その他部材"
#Region "伏図ボタン(単体)"
    ''' <summary>
    ''' Draws the blueprint view of the current outdoor unit with ExportType set to Blueprint. The
    ''' mode is only held for the duration of this draw and reset to Normal in Finally.
    ''' </summary>
    Private Sub BlueprintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlueprintToolStripButton.Click
        Try

            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawBlueprintObject(unitObject)

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region

#Region "伏図ボタン(全体)"
    ''' <summary>
    ''' Draws the system-wide blueprint. DrawSystemObject takes no unit argument. The current
    ''' outdoor number still decides which unit is rebuilt, rule-checked and recoloured.
    ''' </summary>
    Private Sub SystemToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawSystemObject()

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region

#Region "注釈ボタン(単体)"
    ''' <summary>
    ''' Draws annotations for the current outdoor unit only, in Blueprint mode.
    ''' </summary>
    Private Sub AnnotationToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnotationToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo
            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            Dim outdoorList As New List(Of DrawLineageEntity)
            ' DrawAnnotationObject takes a list, so the single draw object is wrapped in a
            ' one-element list. The all-units handler fills the same list type with every outdoor
            ' unit.
            outdoorList.Add(unitObject)

            _graphics.DrawAnnotationObject(outdoorList)

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region

#Region "注釈ボタン(全体)"
    ''' <summary>
    ''' Draws annotations for every outdoor unit in the settings. Only the current outdoor unit is
    ''' rebuilt and rule-checked first.
    ''' </summary>
    Private Sub AnnotationAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnotationAllToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            Dim outdoorList As New List(Of DrawLineageEntity)

            ' One draw object is fetched per outdoor setting, in settings order. A number with no
            ' draw object would add Nothing to the list.
            For Each setting As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
                outdoorList.Add(_designManager.GetDrawObject(setting.No))
            Next

            _graphics.DrawAnnotationObject(outdoorList)

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try

    End Sub
#End Region

#Region "系統一覧ボタン"
    ''' <summary>
    ''' Draws the system list view in Blueprint mode, after the usual rebuild and rule check of the
    ''' current outdoor unit.
    ''' </summary>
    Private Sub SystemListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemListToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawSystemList()

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region

#Region "室外機一覧ボタン"
    ''' <summary>
    ''' Draws the outdoor unit list view in Blueprint mode, after the same rebuild and rule check.
    ''' </summary>
    Private Sub OutdoorListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutdoorListToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawOutdoorList()

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region

#Region "内機リストボタン"
    ''' <summary>
    ''' Draws the indoor unit list view in Blueprint mode, after the same rebuild and rule check.
    ''' </summary>
    Private Sub IndoorListToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndoorListToolStripButton.Click
        Try
            Dim outdoorNo = CurrentOutdoorNo

            _designManager.RebuildPosition(outdoorNo)

            _pipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)

            Dim unitObject = _designManager.GetDrawObject(outdoorNo)
            _graphics.ExportType = ExportType.Blueprint

            'ストップウォッチ
            Dim stw As New Stopwatch
            stw.Start()

            _graphics.DrawIndoorList()

            'ストップウォッアボタン停止.
            stw.Stop()

            If Integer.TryParse(Me.ZoomToolStripComboBox.Text, Nothing) Then
                UnitDesignDraw.Zoom = Single.Parse(Me.ZoomToolStripComboBox.Text) / 100
            End If
            _connectedListEditor.ChangeConnectedColor(outdoorNo)
        Catch ex As Exception
            Trace.Write(ex)
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            _graphics.ExportType = ExportType.Normal
        End Try
    End Sub
#End Region
#End Region

#Region "削除"
#Region "削除ボタン"
    ''' <summary>
    ''' 削除ボタンクリック
    ''' </summary>
    Private Sub DesignDeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignDeleteToolStripMenuItem.Click
        ' Deletes the unit identified by _targetUnitKey. Nothing happens when no target is set or
        ' when CanDeleteJoint rejects the deletion.
        Try
            If _targetUnitKey Is Nothing Then Return
            Dim NewParentKey As String = String.Empty
            If Not CanDeleteJoint(_targetUnitKey, NewParentKey) Then Return
            Dim ItemKind As String = _targetUnitKey(0)
            ' The key is one kind character followed by a number, so a key like "A7" splits into
            ' "A" and 7. A non-numeric remainder throws and is reported through the generic
            ' handler.
            Dim ItemNo = Integer.Parse(_targetUnitKey.Substring(1))
            ' ConnectingChecker is given three functions. The first removes the target from
            ' _designManager. The second rebuilds positions, rule-checks, redraws, stores state,
            ' checks connected quantities and marks the document unsaved, returning True. The
            ' third rebuilds the presenter for the current outdoor unit to restore the previous
            ' picture, returning False.
            Dim deleteHandling = New ConnectingChecker(Parameter.Settings, Parameter.Equipment,
                                                       Function() _designManager.Remove(_targetUnitKey),
                                                       Function()
                                                           '制約チェックを行う
                                                           _designManager.RebuildPosition(CurrentOutdoorNo)

                                                           _pipeController.CheckInfo(_designManager.GetDrawObject(CurrentOutdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) _
                                                               .Match(Sub(ids) MessageManager.ShowMultipleMessage(ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), Maybe.EmptyAction)
                                                           DrawUnit()
                                                           StoreState()
                                                           CheckConnectedQuantityRule()
                                                           Me.IsSaved = False
                                                           Return True
                                                       End Function,
                                                       Function()
                                                           '元の画像を再表示する
                                                           _presenter.Rebuild(CurrentOutdoorNo)
                                                           Return False
                                                       End Function)
            ' A False result shows a lineage-creation error and returns early. _targetUnitKey
            ' stays set, so the same target remains selected.
            If Not deleteHandling.CheckAndUpdate() Then
                Me.MessageManager.Show(MessageID.CreateLineageFrom系統情報の作成に失敗しました, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' Clearing the target and source keys only after a successful deletion stops a second
            ' click from acting on a unit that no longer exists.
            _targetUnitKey = Nothing
            ClearSourceKey()
        Catch ex As ExceedPowerException
            ' Power overruns and integrity violations each get their own display. Any other
            ' exception is traced and shown as a generic presentation-layer error.
            ShowExceedHorsepowerException(ex)
        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            Trace.Write(ex)
            Me.MessageManager.Show(MessageID.PresentationLayerUnknown, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#End Region

#Region "ズームバー"
    ''' <summary>
    ''' Mirrors the drawing control's zoom back into the zoom combo box when it scrolls with Ctrl
    ''' held. Scroll events raised while _isDrawing is set are ignored, so programmatic redraws do
    ''' not overwrite the combo text.
    ''' </summary>
    Private Sub UnitDesignDraw_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles UnitDesignDraw.Scroll
        Try
            If _isDrawing Then Return

            If (ModifierKeys And Keys.Control) = Keys.Control Then
                ' Zoom is shown as a whole-number percentage, so a zoom of 1.25 becomes "125". The
                ' same text is kept in _zoomValue.
                ZoomToolStripComboBox.Text = _
                    String.Format("{0:f0}", UnitDesignDraw.Zoom * 100)
                _zoomValue = ZoomToolStripComboBox.Text
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region


End Class
