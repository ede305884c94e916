' Base form for drawing windows that pairs the unit drawing control (UnitDesignDraw) with an
' outdoor-unit sheet and a connected-indoor sheet. Mouse, drag-drop and context-menu events on the
' drawing hit-test the pointer, make the hit object current, and read its KEY and TYPE tags. Edits
' for that key are then passed to _presenter. When the presenter reports a change, the handler
' stores an undo snapshot and clears IsSaved. The undo history exists only while the window is
' visible, and its Restored event re-syncs both sheets and redraws. Derived windows fill in the
' overridable hooks, and each IDrawWindow member is a private wrapper that forwards to a protected
' one.
Imports Midarel.St.Extensions

''' <summary>
''' 図面ウィンドウの基本クラスです。
''' </summary>
Partial Public Class DrawWindowBase
    Inherits WizardWindow
    Implements IDrawWindow

    ''' <summary>プレゼンター</summary>
    Protected _presenter As DrawWindowPresenter
    ''' <summary>接続室内機一覧</summary>
    Protected _connectedListEditor As Sheets.IndoorListEditor
    ''' <summary>室外機一覧</summary>
    Protected _outdoorListEditor As Sheets.OutdoorListEditor
    ''' <summary>図面</summary>
    Protected _graphics As Graphics.UnitGraphics
    ''' <summary>図面管理</summary>
    Protected _designManager As Graphics.DesignManager
    ''' <summary>配管長さコントローラー</summary>
    Protected _pipeController As Controller.PipeController
    ''' <summary>選択された機器キー</summary>
    Protected _targetUnitKey As String
    ''' <summary>コピー元機器キー(切り取り)</summary>
    Protected _cutSourceUnitKey As String
    ''' <summary>コピー元機器キー(コピー)</summary>
    Protected _copySourceUnitKey As String
    ''' <summary>現在編集中のオブジェクト</summary>
    Protected _currentObjectHandle As Integer
    ''' <summary>マウスダウンしたポイント</summary>
    Protected _mouseDownPoint As Point = Point.Empty
    ''' <summary>現在の室外機系統番号</summary>
    Protected _currentOutdoorNo As Integer
    ''' <summary>
    ''' コピーする機器を選択範囲からドラッグした場合のみtrueとするフラグ
    ''' </summary>
    Private _canCopy As Boolean
    ''' <summary>
    ''' 配管長さチェックを行うか否かのフラグ
    ''' </summary>
    Private _pipeCheck As Boolean

    ''' <summary>
    ''' Nothing in this file assigns _presenter, _designManager, the list editors or the other
    ''' object fields, so a derived window has to set them before any handler below dereferences
    ''' them.
    ''' </summary>
    Public Sub New()
        ' 派生ウィンドウが共有するシートと図面のコントロールを生成します。
        InitializeComponent()
    End Sub


#Region "Prop"
    ''' <summary>
    ''' タイトルを設定します。
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Overloads Property Title() As String Implements IDrawWindow.Title
        Get
            ' The title is the form caption itself, so reading it after a caption change elsewhere
            ' returns that new caption.
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' 現在の室外機系統番号を設定します。
    ''' </summary>
    Public Overridable Property CurrentOutdoorNo() As Integer
        Get
            ' Every _designManager lookup and every presenter call in this class takes this number
            ' as the system to work on, so changing it redirects all later drawing operations to
            ' that system.
            Return _currentOutdoorNo
        End Get
        Set(ByVal value As Integer)
            _currentOutdoorNo = value
        End Set
    End Property

    ''' <summary>
    ''' 現在のユニットタイプを設定します。
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Overridable ReadOnly Property CurrentOutdoorUnitType() As UnitTypes
        Get
            ' SetContextMenuEnabled reads the FS-unit connectability flags from this value to
            ' decide which insert items are available.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' コピーする機器をドラッグした場合にのみtrueとするプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)> _
    Public Property CanCopy() As Boolean
        Get
            ' Read only by DragEnter and DragOver. It is False unless something sets it, and while
            ' False a bare-key drag can only move, never copy.
            Return _canCopy
        End Get
        Set(ByVal value As Boolean)
            _canCopy = value
        End Set
    End Property

    ''' <summary>
    ''' ハンドツールを設定します。
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Protected Property UseHandTool() As Boolean
        Get
            ' Forwards to the drawing control's own setting. While it is True, a left-button drag
            ' in MouseMove pans with the hand tool instead of starting a drag-drop.
            Return UnitDesignDraw.UseHandTool
        End Get
        Set(ByVal value As Boolean)
            UnitDesignDraw.UseHandTool = value
        End Set
    End Property
#End Region

#Region "Eventhandler"
    ''' <summary>
    ''' ウィンドウの表示状態が変更された場合に発生します。
    ''' </summary>
    Private Sub DrawWindowBase_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Each time the window is shown with settings loaded, it builds a new undo history from
        ' the current state. Hiding it discards the history, so undo never reaches back across a
        ' hide and show.
        Try
            'デザインモードであれば終了
            If Me.DesignMode Then Return

            'このウインドウがユーザーに見える状態になったかどうか
            If (Me.Visible AndAlso Parameter.Settings IsNot Nothing) Then
                '状態を初期化
                InitializeState()
                '操作ボタンを使用可ならば使用可にする
                ChangeControlEnabled()
            Else
                '状態初期化
                _viewState = Nothing
                ' With _solver Nothing, CanUndo and CanRedo return False and StoreState does
                ' nothing until InitializeState runs again.
                _solver = Nothing
            End If
        Catch ex As Exception
            'エラー表示
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニューが開かれる前に発生します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DesignContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DesignContextMenuStrip.Opening
        ' The key is cleared first so that a cancelled menu leaves no stale target behind; every
        ' menu handler below returns at once on an empty key.
        Try
            '選択キーを初期化
            _targetUnitKey = Nothing

            ' CheckContextMenuOpening hit-tests the pointer and makes the hit object current as a
            ' side effect, so the KEY tag read next belongs to the object under the mouse.
            If CheckContextMenuOpening(Me.CurrentOutdoorNo) Then
                '選択キーを取得
                _targetUnitKey = Me.UnitDesignDraw.ObjectGetCurrentTag("KEY")
                SetContextMenuEnabled(Me.CurrentOutdoorNo)
            Else
                ' The menu is suppressed on empty background, on an object without a key or
                ' drawing item, on the outdoor unit, and on any item that has no parent.
                e.Cancel = True
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：二又挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertJoint2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertJoint2ToolStripMenuItem.Click
        Try
            ' A key exists only when the menu opened over an accepted item, so a click arriving
            ' without one does nothing.
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' InsertJoint stores an undo snapshot and marks the document unsaved only when the
            ' presenter reports that a joint was actually inserted.
            InsertJoint(2)

            ' This line is skipped when InsertJoint throws, so after an error the target key stays
            ' set until the menu next opens.
            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ' Exceeding the horsepower limit gets its own message; any other failure falls through
            ' to the generic exception display.
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：四又挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertJoint4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertJoint4ToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' Same flow as the two-branch insert, with a branch count of 4.
            InsertJoint(4)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：八又挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertJoint8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertJoint8ToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' Same flow again with a branch count of 8; only the count passed to the presenter
            ' differs.
            InsertJoint(8)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：FSユニット挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertFSUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFSUnitToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' A single-branch FS unit without long pipe. Unlike joint inserts, FS-unit inserts can
            ' also raise IntegrityViolationException, which gets its own display.
            InsertFSUnit(1, False)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：4分岐FSユニット挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertFSUnit4ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFSUnit4ToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' Four-branch FS unit. Its menu item is offered only when the outdoor type allows
            ' multi-port FS units and the presenter accepts a count of 4.
            InsertFSUnit(4, False)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：6分岐FSユニット挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertFSUnit6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFSUnit6ToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' Six-branch FS unit, gated by the same multi-port check with a count of 6.
            InsertFSUnit(6, False)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー：長配管FSユニット挿入がクリックされた場合に発生します。
    ''' </summary>
    Private Sub InsertFSUnitLongPipeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFSUnitLongPipeToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' The long-pipe variant reuses branch count 1 and sets only hasLongPipe, which matches
            ' the availability check asking CanInsertFSUnit for 1.
            InsertFSUnit(1, True)

            _targetUnitKey = Nothing
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー :切り取りがクリックされた場合に発生します。
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' Cut and copy exclude each other: setting one source key clears the other, so Paste
            ' performs exactly one kind of action.
            _cutSourceUnitKey = _targetUnitKey
            _copySourceUnitKey = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー :コピーがクリックされた場合に発生します。
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return

            ' The source key is only remembered here; nothing is copied until Paste, and the
            ' drawing may change before then.
            _copySourceUnitKey = _targetUnitKey
            _cutSourceUnitKey = Nothing
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' コンテキストメニュー :貼り付けがクリックされた場合に発生します。
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            ' Copy is checked before cut. Neither key is cleared after pasting, so repeated pastes
            ' repeat the copy or move until ClearSourceKey runs or a new cut or copy replaces the
            ' key.
            If Not String.IsNullOrEmpty(_copySourceUnitKey) Then 'コピー
                ' The first letter of the key picks the kind of copy: "I" copies an indoor unit
                ' and "J" copies a joint. A key with any other first letter makes Paste do
                ' nothing.
                Select Case _copySourceUnitKey.Substring(0, 1)
                    Case "I"
                        If CheckCopyIndoor(_copySourceUnitKey) Then
                            CopyIndoor(_copySourceUnitKey, _targetUnitKey)
                        End If
                    Case "J"
                        If CheckCopyJoint(_copySourceUnitKey) Then
                            CopyJoint(_copySourceUnitKey, _targetUnitKey)
                        End If
                End Select
            ElseIf Not String.IsNullOrEmpty(_cutSourceUnitKey) Then 'カット
                ' A cut pastes by moving the source item under the target. There is no separate
                ' delete step, and the same presenter move runs for drag-drop moves.
                MoveObject(_cutSourceUnitKey, _targetUnitKey)
            End If
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ページブレイクマーカーがクリックされた場合に発生します。
    ''' </summary>
    Private Sub PageBreakMarkerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageBreakMarkerToolStripMenuItem.Click
        Try
            If String.IsNullOrEmpty(_targetUnitKey) Then Return
            ' Only joint keys reach this point, because SetContextMenuEnabled shows the page-break
            ' item only when the target key starts with "J"; for any other item the DirectCast
            ' would fail.
            Dim jointDetail As Entity.JointDetails = DirectCast(_designManager.GetDrawItem(Me.CurrentOutdoorNo, _targetUnitKey).DrawUnit, Entity.JointDetails)
            ' Toggles the marker and mirrors the new value on the check mark, so the item shows
            ' the right state the next time the menu opens.
            jointDetail.PageBreakMarker = Not jointDetail.PageBreakMarker
            PageBreakMarkerToolStripMenuItem.Checked = jointDetail.PageBreakMarker

            ' The marker change is redrawn and marked unsaved, but StoreState is not called, so
            ' the toggle is not added to the undo history.
            DrawUnit()
            IsSaved = False

            _targetUnitKey = Nothing
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking opens the editor that matches the TYPE tag of the object under the pointer.
    ''' </summary>
    Private Sub UnitDesignDraw_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitDesignDraw.DoubleClick
        Try
            ' The click event carries no coordinates, so the screen mouse position is converted
            ' into drawing coordinates.
            Dim position As Point = UnitDesignDraw.PointToClient(Control.MousePosition)
            '選択されたイメージを取得
            _currentObjectHandle = UnitDesignDraw.ObjectHitTest(position.X, position.Y)
            'オブジェクトを選択している場合
            If _currentObjectHandle > 10 Then
                UnitDesignDraw.ObjectCurrent = _currentObjectHandle
                ' The Edit methods pass only CurrentOutdoorNo to the presenter, so making the hit
                ' object current beforehand is what identifies the item to edit. TYPE values other
                ' than 1 to 4 do nothing.
                Select Case CInt(UnitDesignDraw.ObjectGetCurrentTag("TYPE"))
                    Case 3 '分岐管の場合
                        EditJoint()
                    Case 2 '室内機の場合
                        EditIndoor()
                    Case 1 '室外機の場合
                        EditOutdoor()
                    Case 4 'FSユニットの場合
                        EditFSUnit()
                End Select
            End If
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            ' Apart from horsepower errors, failures are traced and shown as message 804 instead
            ' of the general exception dialog, and the DragDrop handler does the same.
            Midarel.Common.Trace.Write(ex)
            Me.MessageManager.Show(804, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    Private Sub UnitDesignDraw_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UnitDesignDraw.DragEnter
        Try
            ' Data that is not text leaves the effect at None, which refuses the drop.
            If Not e.Data.GetDataPresent(DataFormats.Text) Then Return

            ' Text containing ':' always copies. A bare key, which is what StartDragDrop sends,
            ' copies only when CanCopy is set, Ctrl is held (KeyState bit 8) and the source allows
            ' copy; otherwise it moves if move is allowed.
            If System.Convert.ToString(e.Data.GetData(DataFormats.Text)).IndexOf(":"c) >= 0 Then
                e.Effect = DragDropEffects.Copy
            ElseIf Me.CanCopy AndAlso ((e.KeyState And 8) = 8) AndAlso ((e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy) Then
                e.Effect = DragDropEffects.Copy
            ElseIf ((e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move) Then
                e.Effect = DragDropEffects.Move
            End If

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' DragOver repeats the DragEnter rules on every move, so pressing or releasing Ctrl during the
    ''' drag switches between copy and move.
    ''' </summary>
    Private Sub UnitDesignDraw_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UnitDesignDraw.DragOver
        Try
            If Not e.Data.GetDataPresent(DataFormats.Text) Then Return

            If System.Convert.ToString(e.Data.GetData(DataFormats.Text)).IndexOf(":"c) >= 0 Then
                e.Effect = DragDropEffects.Copy
            ElseIf Me.CanCopy AndAlso ((e.KeyState And 8) = 8) AndAlso ((e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy) Then
                e.Effect = DragDropEffects.Copy
            ElseIf ((e.AllowedEffect And DragDropEffects.Move) = DragDropEffects.Move) Then
                e.Effect = DragDropEffects.Move
            End If

        Catch e1 As Exception
            ShowException(e1)
        End Try
    End Sub

    Private Sub UnitDesignDraw_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UnitDesignDraw.DragDrop
        Try
            ' DragEventArgs gives screen coordinates. After conversion, the point is used for the
            ' hit-test and is also handed to DropIndoor.
            Dim position As Point = UnitDesignDraw.PointToClient(New Point(e.X, e.Y))
            Dim currentHandle As Integer = UnitDesignDraw.ObjectHitTest(position.X, position.Y)
            '選択されたイメージ(Ｊ／Ｉ)を取得
            If currentHandle <= 10 Then
                Return
            End If

            UnitDesignDraw.ObjectCurrent = currentHandle

            Select Case CInt(UnitDesignDraw.ObjectGetCurrentTag("TYPE"))
                ' TYPE tags 3, 2, 4 and 5 are accepted as drop targets. Tag 1 and any other value
                ' end the drop with no change.
                Case 3, 2, 4, 5
                Case Else
                    Return
            End Select

            'ドロップされた先のキーを取得
            Dim targetKey As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            ' A target object without a KEY tag cannot be passed to the presenter, so the drop is
            ' ignored.
            If String.IsNullOrEmpty(targetKey) Then
                Return
            End If

            'ドロップ元ID(Ｊ／Ｉ:系統No)を取得
            Dim dataText As String = System.Convert.ToString(e.Data.GetData(DataFormats.Text))

            ' Colon-separated text carries a type number in its first field, and the whole split
            ' array goes to the drop method. For example, "3:..." goes to DropJoint. A first field
            ' that is not numeric makes Integer.Parse throw, which ends in message 804.
            If dataText.IndexOf(":"c) >= 0 Then
                Dim drop() As String = System.Convert.ToString(e.Data.GetData(DataFormats.Text)).Split(":"c)
                Select Case Integer.Parse(drop(0)) 'タイプ
                    Case 3 '分岐管の場合
                        DropJoint(targetKey, drop)
                    Case 4 'FSユニットの場合
                        DropFSUnit(targetKey, drop)
                    Case 2 '室内機の場合
                        DropIndoor(targetKey, drop, position)
                    Case Else
                        Return
                End Select
            Else
                ' A bare key means the item is being dragged within the drawing. The effect last
                ' set by DragOver decides between copy and move.
                If e.Effect = DragDropEffects.Copy Then
                    ' The first letter picks the copy kind, as in Paste, and each copy runs only
                    ' if its check passes; other letters do nothing.
                    Select Case dataText.Substring(0, 1)
                        Case "I"
                            If CheckCopyIndoor(dataText) Then
                                CopyIndoor(dataText, targetKey)
                            End If
                        Case "J"
                            If CheckCopyJoint(dataText) Then
                                CopyJoint(dataText, targetKey)
                            End If
                    End Select
                ElseIf e.Effect = DragDropEffects.Move Then
                    MoveObject(dataText, targetKey)
                End If
            End If
        Catch ex As Calculater.IntegrityViolationException
            ShowIntegrityViolationException(ex)
        Catch ex As Calculater.ExceedPowerException
            ShowExceedHorsepowerException(ex)
        Catch ex As Exception
            Midarel.Common.Trace.Write(ex)
            Me.MessageManager.Show(804, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    Private Sub UnitDesignDraw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UnitDesignDraw.MouseDown
        Try
            ' The handle is cached for every button, but only a left press records a start point.
            _currentObjectHandle = UnitDesignDraw.ObjectHitTest(e.X, e.Y)

            If e.Button = Windows.Forms.MouseButtons.Left Then
                _mouseDownPoint = New Point(e.X, e.Y)
            Else
                ' Any other button clears the start point, so a later move cannot begin a drag
                ' from a right or middle press.
                _mouseDownPoint = Point.Empty
            End If

        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub UnitDesignDraw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UnitDesignDraw.MouseMove
        Try
            ' As a Static local in an instance method, this flag persists between calls for this
            ' window. It makes the tooltip show once per hover instead of being shown again on
            ' every mouse move.
            Static toolTipShowing As Boolean = False
            If e.Button = Windows.Forms.MouseButtons.Left Then '左クリックの場合
                '配管容量超過ToolTipを非表示にする
                Me.CapacityToolTip.Hide(Me)
                toolTipShowing = False
                'ハンドツールが使用されていない場合
                If Not Me.UseHandTool Then
                    StartDragDrop(e)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.None Then '選択なしの場合
                '登録機能オフならば終了
                If Not Parameter.Settings.OptionSetting.Condition.UseLoadSharing Then Return

                ' 容量を取得したいユニットのDrawItemEntityを取得
                Dim item As Graphics.DrawItemEntity = Me.GetMousePositionDrawItem()

                ' The tooltip applies only to indoor items. Empty background, items without keys
                ' and every other item type hide it.
                If item Is Nothing OrElse item.Type <> Midarel.St.DataType.IndoorData Then
                    Me.CapacityToolTip.Hide(Me)
                    toolTipShowing = False
                    Return
                End If

                ' Only an indoor unit flagged as over its divided capacity shows message 815.
                ' Moving onto a unit that is not flagged hides the tooltip again.
                If DirectCast(item.DrawUnit, Entity.IndoorDetails).IsOverDivideCapacity Then
                    If toolTipShowing = False Then
                        ' The tooltip is placed relative to the form, so the mouse location in the
                        ' drawing is converted to screen coordinates and then to form coordinates.
                        Dim pt As Point = Me.PointToClient(Me.UnitDesignDraw.PointToScreen(e.Location))
                        Me.CapacityToolTip.Show(MessageManager.GetMessage(815), Me, pt)
                        toolTipShowing = True
                    End If
                Else
                    Me.CapacityToolTip.Hide(Me)
                    toolTipShowing = False
                End If
            Else
                ' A move with the right or middle button held hides the tooltip and resets the
                ' flag.
                Me.CapacityToolTip.Hide(Me)
                toolTipShowing = False
            End If
        Catch ex As Calculater.IntegrityViolationException
            Me.ShowIntegrityViolationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A drag begins only once the pointer leaves a box of SystemInformation.DragSize centred on
    ''' the press point. With a 4x4 size and a press at (100,50), the box covers x 98 to 101 and y
    ''' 48 to 51, so a move to (103,50) starts the drag.
    ''' </summary>
    Private Sub StartDragDrop(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' An empty point means there was no left press, or a drag has already started from this
        ' press.
        If _mouseDownPoint.IsEmpty Then
            Return
        End If

        Dim dragSizeLeft As Integer = CInt(_mouseDownPoint.X - (SystemInformation.DragSize.Width / 2))
        Dim dragSizeTop As Integer = CInt(_mouseDownPoint.Y - (SystemInformation.DragSize.Height / 2))
        Dim dragSize As Rectangle = New Rectangle(dragSizeLeft, dragSizeTop, SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
        If Not dragSize.Contains(e.X, e.Y) Then
            'ドラッグ設定
            Dim position As Point = UnitDesignDraw.PointToClient(Control.MousePosition)
            ' The hit-test is repeated at the current pointer position, not at the press point, so
            ' the object dragged is the one under the pointer when the threshold is crossed.
            _currentObjectHandle = UnitDesignDraw.ObjectHitTest(position.X, position.Y)
            If _currentObjectHandle <= 10 Then
                Return
            End If

            UnitDesignDraw.ObjectCurrent = _currentObjectHandle

            Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            If key Is Nothing Then
                Return
            End If

            ' Only indoor ("I") and joint ("J") keys can be dragged. A joint also needs a parent
            ' that is not the outdoor unit, which matches the Cut rule in SetContextMenuEnabled.
            If key.StartsWith("I") OrElse key.StartsWith("J") Then
                'T-JOINTのみドラッグを許可
                If key.StartsWith("J") Then
                    Dim item As Graphics.DrawItemEntity = _designManager.GetDrawItem(Me.CurrentOutdoorNo, key)
                    If item Is Nothing Then
                        Return
                    End If
                    Dim container As Graphics.DrawItemEntity = item.Parent
                    If container Is Nothing OrElse container.Type = DataType.OutdoorData Then
                        Return
                    End If
                End If
                'ドラッグ開始
                UnitDesignDraw.DoDragDrop(key, DragDropEffects.Move Or DragDropEffects.Copy)
                ' Assigning Nothing sets the point to (0,0), which IsEmpty reports as empty.
                ' Further moves during the same press therefore do not start a second drag once
                ' DoDragDrop has returned.
                _mouseDownPoint = Nothing
            End If
        End If
    End Sub

    ' マウスの位置にあるDrawItemEntityを取得します。
    Private Function GetMousePositionDrawItem() As Graphics.DrawItemEntity
        ' Hovering with no button also overwrites _currentObjectHandle and the drawing's current
        ' object. Any code that relies on the current object must set it again after the mouse
        ' moves.
        Dim position As Point = UnitDesignDraw.PointToClient(Control.MousePosition)
        _currentObjectHandle = UnitDesignDraw.ObjectHitTest(position.X, position.Y)
        If _currentObjectHandle <= 10 Then
            Return Nothing
        End If

        UnitDesignDraw.ObjectCurrent = _currentObjectHandle

        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        If key Is Nothing Then
            Return Nothing
        End If

        ' The key is looked up in the current system only, so an item with that key in another
        ' system is not found here.
        Return _designManager.GetDrawItem(Me.CurrentOutdoorNo, key)
    End Function

    ''' <summary>
    ''' 状態が保存された場合に発生します。
    ''' </summary>
    Private Sub Stored(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs after each snapshot the solver stores, so that undo and redo controls can follow
        ' the new history.
        Try
            'コントロールの操作の可否を変更する
            ChangeControlEnabled()
        Catch ex As Exception
            'エラー表示
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 状態が復元された場合に発生します。
    ''' </summary>
    Protected Overridable Sub Restored(ByVal sender As Object, ByVal e As Memento.RestoredEventArgs)
        Try
            ' Both sheets suspend updates during the restore. The Finally block ends them even
            ' when the restore fails, so neither sheet stays frozen.
            Me.OutdoorSheet.BeginUpdate()
            Me.ConnectedSheet.BeginUpdate()

            ' A state that is not a ViewState skips the sheet refresh but is still redrawn and
            ' marked unsaved.
            Dim viewState As Memento.ViewState = TryCast(e.State, Memento.ViewState)
            If viewState IsNot Nothing Then
                'リストを更新
                _outdoorListEditor.SetValue()
                ' The outdoor list is refilled and its selection restored before the connected
                ' list is rebuilt for CurrentOutdoorNo, so the connected rows match the restored
                ' system before their selection is reapplied.
                Me.OutdoorSheet.SetSelectedRowIndexes(viewState.SelectedOutdoors)
                _connectedListEditor.SetListConnected(Me.CurrentOutdoorNo)
                Me.ConnectedSheet.SetSelectedRowIndexes(viewState.SelectedConnected)
            End If

            DrawUnit()

            ' Returning to an earlier state still counts as an unsaved change.
            IsSaved = False
            ChangeControlEnabled()

        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me.ConnectedSheet.EndUpdate()
            Me.OutdoorSheet.EndUpdate()
        End Try
    End Sub
#End Region

#Region "Method"
    ''' <summary>
    ''' 状態を初期化します。
    ''' </summary>
    Protected Sub InitializeState()
        'ビュー状態最大数を取得
        Dim undoLimit As String = VALRIVIA.Framework.Util.AppUtils.GetAppSetting("UndoLimit")
        ' The UndoLimit app setting must parse as an Int32. If it is missing or not a number, no
        ' solver is created, IsStorable stays False and undo is off for as long as the window is
        ' shown.
        Dim result As Integer = 0

        Dim maxCount As Integer
        If Int32.TryParse(undoLimit, result) Then
            maxCount = Int32.Parse(VALRIVIA.Framework.Util.AppUtils.GetAppSetting("UndoLimit"))
            'ビューの状態を記録するクラスを生成
            _viewState = New Memento.ViewState(Parameter.Settings, _
                                               Me.OutdoorSheet.GetSelectedRowIndexes(), _
                                               Me.ConnectedSheet.GetSelectedRowIndexes())
            ' The first snapshot holds the current settings and the selected rows of both sheets.
            ' Those selections are what Restored puts back.
            _solver = New Memento.StateSolver(Of Memento.ViewState)(_viewState, maxCount)
            ' The handlers are attached to each new solver; when the window is hidden the old
            ' solver is simply dropped.
            AddHandler _solver.Stored, AddressOf Stored
            AddHandler _solver.Restored, AddressOf Restored
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for an item with a key that exists in this system, is not the outdoor unit
    ''' and has a parent. As a side effect, the hit object becomes the drawing's current object.
    ''' </summary>
    Private Function CheckContextMenuOpening(ByVal outdoorNo As Integer) As Boolean
        Dim position As Point = UnitDesignDraw.PointToClient(Control.MousePosition)
        _currentObjectHandle = UnitDesignDraw.ObjectHitTest(position.X, position.Y)

        If _currentObjectHandle <= 10 Then
            Return False
        End If

        UnitDesignDraw.ObjectCurrent = _currentObjectHandle
        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        If key Is Nothing Then
            Return False
        End If

        Dim item As Graphics.DrawItemEntity = _designManager.GetDrawItem(outdoorNo, key)
        If item Is Nothing Then
            Return False
        End If

        If item.Type = DataType.OutdoorData Then
            Return False
        End If

        If item.Parent Is Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Menu state is worked out each time the menu opens, from the target item type, the stored cut
    ''' or copy key, and the current system's settings.
    ''' </summary>
    Private Sub SetContextMenuEnabled(ByVal outdoorNo As Integer)
        'アイテムを取得
        Dim item As Graphics.DrawItemEntity = _designManager.GetDrawItem(outdoorNo, _targetUnitKey)

        'T-JOIN Switch
        Dim enabled As Boolean = (item.Type = DataType.IndoorData OrElse item.Type = DataType.JointData)

        ' Cut and Copy are offered for indoor units and joints only.
        CutToolStripMenuItem.Enabled = enabled
        CopyToolStripMenuItem.Enabled = enabled

        'not root
        If item.Type = DataType.JointData Then
            Dim jointItem As Graphics.DrawItemEntity = _designManager.GetDrawItem(outdoorNo, _targetUnitKey)
            If jointItem Is Nothing Then
                enabled = False
            End If
            Dim parent As Graphics.DrawItemEntity = jointItem.Parent
            ' A joint whose parent is missing or is the outdoor unit cannot be cut, which is the
            ' same rule StartDragDrop applies to dragging.
            If parent Is Nothing OrElse parent.Type = DataType.OutdoorData Then
                enabled = False
            End If
            CutToolStripMenuItem.Enabled = enabled
        End If

        'Copy Switch
        enabled = enabled OrElse (item.Type = DataType.FSUnitData)
        ' Paste needs a remembered source key and an indoor, joint or FS-unit target. The flag
        ' reused from the Cut rule also turns Paste off on a joint directly under the outdoor
        ' unit: enabled becomes False there and the FS-unit test cannot restore it.
        PasteToolStripMenuItem.Enabled = enabled AndAlso (Not String.IsNullOrEmpty(_cutSourceUnitKey) OrElse Not String.IsNullOrEmpty(_copySourceUnitKey))

        'Delete Switch
        DesignDeleteToolStripMenuItem.Enabled = Not (item.Type = DataType.FSUnitData)

        'PageBreakMaker
        If _targetUnitKey.StartsWith("J") Then
            ' Joint keys show the page-break item, checked according to the joint's current
            ' marker.
            Dim jointDetail As Entity.JointDetails = DirectCast(_designManager.GetDrawItem(Me.CurrentOutdoorNo, _targetUnitKey).DrawUnit, Entity.JointDetails)
            PageBreakMarkerToolStripMenuItem.Visible = True
            PageBreakMarkerToolStripMenuItem.Checked = jointDetail.PageBreakMarker
        Else
            PageBreakMarkerToolStripMenuItem.Visible = False
        End If
        ' The separator follows the page-break item, so no separator is left alone when that item
        ' is hidden.
        ContextMenuToolStripSeparator3.Visible = PageBreakMarkerToolStripMenuItem.Visible

        Dim setting As Midarel.Entity.OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)

        ' When the system's indoor selection mode is UseIndoorNoSelect, every insert item is
        ' hidden.
        InsertJoint2ToolStripMenuItem.Available = (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect)
        InsertJoint4ToolStripMenuItem.Available = (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect)
        InsertJoint8ToolStripMenuItem.Available = (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect)

        'Insert FSUnit Switch
        InsertFSUnitToolStripMenuItem.Available = _
            (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect AndAlso _
             CurrentOutdoorUnitType.IsConnectableFSUnit AndAlso _
             _presenter.CanInsertFSUnit(_targetUnitKey, Me.CurrentOutdoorNo, 1))

        'Insert 4FSUnit Switch
        InsertFSUnit4ToolStripMenuItem.Available = _
            (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect AndAlso _
             CurrentOutdoorUnitType.IsConnectableMultiPortFSUnit AndAlso _
             _presenter.CanInsertFSUnit(_targetUnitKey, Me.CurrentOutdoorNo, 4))

        'Insert 6FSUnit Switch
        InsertFSUnit6ToolStripMenuItem.Available = _
            (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect AndAlso _
             CurrentOutdoorUnitType.IsConnectableMultiPortFSUnit AndAlso _
             _presenter.CanInsertFSUnit(_targetUnitKey, Me.CurrentOutdoorNo, 6))

        'Insert LongPipeFSUnit Switch
        InsertFSUnitLongPipeToolStripMenuItem.Available = _
            (setting.IndoorSelectionMode <> IndoorSelectionMode.UseIndoorNoSelect AndAlso _
             CurrentOutdoorUnitType.IsConnectableLongPipeFSUnit AndAlso _
             _presenter.CanInsertFSUnit(_targetUnitKey, Me.CurrentOutdoorNo, 1))

        ' The Insert parent and its separator are hidden when none of its children are available.
        ' Cast expects every dropdown entry to be a ToolStripMenuItem and throws if any entry is
        ' not.
        Dim visible As Boolean = Me.InsertToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Any(Function(menu As ToolStripMenuItem) menu.Available)
        Me.InsertToolStripMenuItem.Available = visible
        Me.ContextMenuToolStripSeparator1.Available = visible
    End Sub

    ''' <summary>
    ''' コントロールの操作の可否を変更します。
    ''' </summary>
    Protected Overridable Sub ChangeControlEnabled()

    End Sub

    ''' <summary>
    ''' 図面を更新します。
    ''' </summary>
    Protected Overridable Sub DrawUnit()

    End Sub

    ''' <summary>
    ''' 選択されたIDの位置に分岐管を挿入します。
    ''' </summary>
    Private Sub InsertJoint(ByVal branch As Integer)
        ' Focus is given back to the drawing so keyboard input goes there after the menu closes.
        ' The history and the saved flag change only after a successful insert.
        If _presenter.InsertJoint(_targetUnitKey, branch, Me.CurrentOutdoorNo) Then
            'フォーカスを戻す
            UnitDesignDraw.Focus()

            '操作履歴を保存
            StoreState()

            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 選択されたIDの位置にFSユニットを挿入します。
    ''' </summary>
    Private Sub InsertFSUnit(ByVal branch As Integer, ByVal hasLongPipe As Boolean)
        ' Follows the same success-only steps as InsertJoint, adding the long-pipe flag.
        If _presenter.InsertFSUnit(_targetUnitKey, branch, hasLongPipe, Me.CurrentOutdoorNo) Then
            'フォーカスを戻す
            UnitDesignDraw.Focus()

            '操作履歴を保存
            StoreState()

            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 選択されたIDの室外機を書き換えます。
    ''' </summary>
    Protected Sub EditOutdoor()
        ' Only the system number is passed, and the presenter works on the current drawing object
        ' set by the caller. Editing an outdoor or indoor unit here changes neither IsSaved nor
        ' the undo history.
        _presenter.EditOutdoor(CurrentOutdoorNo)
    End Sub

    ''' <summary>
    ''' 選択されたIDの室内機を書き換えます。
    ''' </summary>
    Protected Sub EditIndoor()
        _presenter.EditIndoor(CurrentOutdoorNo)
    End Sub

    ''' <summary>
    ''' 選択されたIDの分岐管の長さを変更します。
    ''' </summary>
    Protected Sub EditJoint()
        ' A successful joint edit marks the document unsaved, but no undo snapshot is stored.
        If _presenter.EditJoint(CurrentOutdoorNo) Then
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 選択されたIDのFSユニットの長さを変更します。
    ''' </summary>
    Protected Sub EditFSUnit()
        ' Like EditJoint, but it also gives focus back to the drawing after a successful edit.
        If _presenter.EditFSUnit(CurrentOutdoorNo) Then
            IsSaved = False
            UnitDesignDraw.Focus()
        End If
    End Sub

    ''' <summary>
    ''' ドロップされた室内機を配置します。
    ''' </summary>
    ''' <param name="destinationKey">ドロップ先キー</param>
    ''' <param name="drop">ドロップ元キー</param>
    ''' <param name="dropPoint">ドロップしたポイント</param>
    ''' <remarks></remarks>
    Protected Overridable Sub DropIndoor(ByVal destinationKey As String, ByVal drop() As String, ByVal dropPoint As Point)
        'const Do nothing
    End Sub

    ''' <summary>
    ''' ドロップされた分岐管を配置します。
    ''' </summary>
    ''' <param name="destinationKey">ドロップ先キー</param>
    ''' <param name="drop">ドロップ元キー</param>
    Private Sub DropJoint(ByVal destinationKey As String, ByVal drop() As String)
        ' The user's piping-rule-check option goes through to the presenter unchanged. A
        ' successful drop follows the same focus, undo and unsaved steps.
        If _presenter.DropJoint(destinationKey, drop, Me.CurrentOutdoorNo, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) Then
            'フォーカスを戻す
            UnitDesignDraw.Focus()

            '操作履歴を保存
            StoreState()

            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' ドロップされたFSユニットを配置します。
    ''' </summary>
    ''' <param name="destinationKey">ドロップ先キー</param>
    ''' <param name="drop">ドロップ元キー</param>
    Private Sub DropFSUnit(ByVal destinationKey As String, ByVal drop() As String)
        ' FS-unit drops use the same flow and option as joint drops.
        If _presenter.DropFSUnit(destinationKey, drop, Me.CurrentOutdoorNo, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck) Then
            'フォーカスを戻す
            UnitDesignDraw.Focus()

            '操作履歴を保存
            StoreState()

            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 室内機をコピー元とするコピーが可能かチェックします。
    ''' </summary>
    Protected Overridable Function CheckCopyIndoor(ByVal sourceKey As String) As Boolean
        Throw New NotImplementedException("CheckCopyIndoor")
    End Function

    ''' <summary>
    ''' 分岐管をコピー元とするコピーが可能かチェックします。
    ''' </summary>
    Protected Function CheckCopyJoint(ByVal sourceKey As String) As Boolean
        ' Joint copy checks are delegated to the presenter for the current system.
        Return _presenter.CheckCopyJoint(sourceKey, Me.CurrentOutdoorNo)
    End Function

    ''' <summary>
    ''' 室内機をコピーします。
    ''' </summary>
    Protected Sub CopyIndoor(ByVal sourceKey As String, ByVal destinationKey As String)
        ' After a successful copy the indoor lists are fully refreshed, then focus, the undo
        ' snapshot and the saved flag are updated in that order.
        If _presenter.CopyIndoor(sourceKey, destinationKey, Me.CurrentOutdoorNo) Then
            '室内一覧表の状況を完全に更新
            SetIndoorLists()
            'フォーカスを戻す
            UnitDesignDraw.Focus()
            '操作履歴を保存
            StoreState()
            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 分岐管をコピーします。
    ''' </summary>
    Protected Sub CopyJoint(ByVal sourceKey As String, ByVal destinationKey As String)
        ' Follows the same post-copy order as CopyIndoor.
        If _presenter.CopyJoint(sourceKey, destinationKey, Me.CurrentOutdoorNo) Then
            '室内一覧表の状況を完全に更新
            SetIndoorLists()
            'フォーカスを戻す
            UnitDesignDraw.Focus()
            '操作履歴を保存
            StoreState()
            'isSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' 機器を移動します。
    ''' </summary>
    ''' <param name="sourceKey">ソースキー</param>
    ''' <param name="destinationKey">デスティネーションキー</param>
    Protected Sub MoveObject(ByVal sourceKey As String, ByVal destinationKey As String)
        ' Unlike a copy, a move does not refresh the indoor lists.
        If _presenter.MoveObject(sourceKey, destinationKey, CurrentOutdoorNo) Then
            'フォーカスを戻す
            UnitDesignDraw.Focus()
            '操作履歴を記録する
            StoreState()
            'IsSaveを更新
            IsSaved = False
        End If
    End Sub

    ''' <summary>
    ''' プレビューの更新を促します。
    ''' </summary>
    Protected Sub SetParentRefreshBack()
        ' Expects the owner (when this window is top-level) or the parent form (when it is not) to
        ' be a BaseWindow. That form is told to refresh for the current history's Guid.
        DirectCast(If(TopLevel, Owner, ParentForm), BaseWindow).SetRefreshBack(CurrentHistory.Guid)
    End Sub

    ''' <summary>
    ''' 配管長さ変更ダイアログを表示します
    ''' </summary>
    ''' <param name="parentType">親アイテムの種類</param>
    ''' <param name="name">分岐管又は気密配管の名称</param>
    ''' <param name="actual">実長</param>
    ''' <param name="equivalent">相当長</param>
    ''' <returns>ダイアログの戻り値</returns>
    ''' <remarks>実長、相当長は入力できる範囲であることが条件です。</remarks>
    Protected Function ChangePipeLength(ByVal parentType As DataType, ByRef name As String, ByRef actual As Double, ByRef equivalent As Double) As DialogResult
        ' Values passed ByRef are written back only on OK; any other result leaves the caller's
        ' name and lengths unchanged. The upper limit depends on whether the parent is the outdoor
        ' unit.
        Using dialog As New PipeLengthDialog
            dialog.Parameter = Parameter
            dialog.ParentType = parentType
            dialog.JointName = name
            dialog.ActualPipeLength = actual
            dialog.EquivalentPipeLength = equivalent
            dialog.MaximumLength = GetInputtableMaximumLength(parentType)

            Dim result As DialogResult = dialog.ShowDialog(Me)
            If result = Windows.Forms.DialogResult.OK Then
                name = dialog.JointName
                actual = dialog.ActualPipeLength
                equivalent = dialog.EquivalentPipeLength
            End If

            Return result
        End Using
    End Function
    ''' <summary>
    ''' 配管長さ変更ダイアログを表示します
    ''' </summary>
    ''' <param name="parentType">親アイテムの種類</param>
    ''' <param name="name">分岐管又は気密配管の名称</param>
    ''' <param name="actual">実長</param>
    ''' <param name="equivalent">相当長</param>
    ''' <returns>ダイアログの戻り値</returns>
    ''' <remarks>実長、相当長は入力できる範囲であることが条件です。</remarks>
    Private Function ChangePipeLengthImp(ByVal parentType As DataType, ByRef name As String, ByRef actual As Double, ByRef equivalent As Double) As DialogResult Implements IDrawWindow.ChangePipeLength
        ' Because the interface is implemented privately, callers reach behaviour through
        ' IDrawWindow while derived windows work with the protected member.
        Return ChangePipeLength(parentType, name, actual, equivalent)
    End Function

    ''' <summary>
    ''' FSユニット変更ダイアログを表示します
    ''' </summary>
    ''' <param name="parentType">親アイテムの種類</param>
    ''' <param name="name">FSユニットの名称</param>
    ''' <param name="actual">実長</param>
    ''' <param name="equivalent">相当長</param>
    ''' <returns>ダイアログの戻り値</returns>
    ''' <remarks>実長、相当長は入力できる範囲であることが条件です。</remarks>
    Protected Function ChangeFSUnit(ByVal parentType As DataType, ByRef name As String, ByRef actual As Double, ByRef equivalent As Double, ByRef height As Double) As DialogResult
        ' Unlike the pipe dialog, no maximum length is set here. Any result other than OK returns
        ' before the ByRef values are touched.
        Using dialog As New FSUnitDialog
            dialog.Parameter = Parameter
            dialog.ParentType = parentType
            dialog.FSName = name
            dialog.ActualPipeLength = actual
            dialog.EquivalentPipeLength = equivalent
            dialog.HeightDiff = height

            Dim result As DialogResult = dialog.ShowDialog(Me)
            If result <> Windows.Forms.DialogResult.OK Then
                Return result
            End If

            ' On OK, the name, height difference and both lengths are all copied back.
            name = dialog.FSName
            height = dialog.HeightDiff
            actual = dialog.ActualPipeLength
            equivalent = dialog.EquivalentPipeLength
            Return result
        End Using
    End Function
    ''' <summary>
    ''' FSユニット変更ダイアログを表示します
    ''' </summary>
    ''' <param name="parentType">親アイテムの種類</param>
    ''' <param name="name">FSユニットの名称</param>
    ''' <param name="actual">実長</param>
    ''' <param name="equivalent">相当長</param>
    ''' <returns>ダイアログの戻り値</returns>
    ''' <remarks>実長、相当長は入力できる範囲であることが条件です。</remarks>
    Private Function ChangeFSUnitImp(ByVal parentType As DataType, ByRef name As String, ByRef actual As Double, ByRef equivalent As Double, ByRef height As Double) As DialogResult Implements IDrawWindow.ChangeFSUnit
        Return ChangeFSUnit(parentType, name, actual, equivalent, height)
    End Function

    ''' <summary>
    ''' 室内ユニット設定ダイアログを表示します。
    ''' </summary>
    Protected Overridable Sub ShowEditIndoorDialog(ByVal indoorNo As Integer, ByVal outdoorNo As Integer)
        'リストの選択変更を行う
        Dim row As Integer = ConnectedSheet.GetIDRow(0, indoorNo)
        ' GetIDRow yields -1 when no row in column 0 matches, and then the current selection is
        ' left as it is.
        If row > -1 Then
            ConnectedSheet.SetSelectedRange(row, row)
        End If

        ' The dialog gets both list editors and the current system. Its result is not examined
        ' here.
        Using dialog As New IndoorUnitDialog(_outdoorListEditor, _connectedListEditor)
            dialog.Parameter = Parameter
            dialog.Mode = EditMode.Edit
            dialog.CurrentOutdoorNo = Me.CurrentOutdoorNo

            dialog.ShowDialog(Me)
        End Using
    End Sub
    ''' <summary>
    ''' 室内ユニット設定ダイアログを表示します。
    ''' </summary>
    Private Sub ShowEditIndoorDialogImp(ByVal indoorNo As Integer, ByVal outdoorNo As Integer) Implements IDrawWindow.ShowEditIndoorDialog
        ShowEditIndoorDialog(indoorNo, outdoorNo)
    End Sub

    ''' <summary>
    ''' 室外ユニット設定ダイアログを表示します。
    ''' </summary>
    ''' <param name="outdoorNo">室外機系統番号</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ShowEditOutdoorDialog(ByVal outdoorNo As Integer)
        '系統番号に該当する室外機を検索し、リストを選択
        Dim row As Integer = OutdoorSheet.GetIDRow(0, outdoorNo)
        ' Selects the outdoor sheet row for the system, when one exists, before opening the dialog
        ' in simple edit mode.
        If row > -1 Then
            OutdoorSheet.SetSelectedRange(row, row)
        End If

        Using dialog As New OutdoorUnitDialog(_outdoorListEditor, _connectedListEditor, EditMode.Edit)
            dialog.Parameter = Parameter
            dialog.SimpleMode = True

            dialog.ShowDialog(Me)
        End Using
    End Sub
    ''' <summary>
    ''' 室外ユニット設定ダイアログを表示します。
    ''' </summary>
    ''' <param name="outdoorNo">室外機系統番号</param>
    ''' <remarks></remarks>
    Private Sub ShowEditOutdoorDialogImp(ByVal outdoorNo As Integer) Implements IDrawWindow.ShowEditOutdoorDialog
        ShowEditOutdoorDialog(outdoorNo)
    End Sub

    ''' <summary>
    ''' 負荷率一覧表を表示します。
    ''' </summary>
    Private Sub ShowChangeStatus(ByVal item As Graphics.DrawItemEntity) Implements IDrawWindow.ShowChangeStatus
        ' Walks up the parents until it reaches the outdoor unit or runs out of parents. If it
        ' runs out, unit ends as Nothing and outdoor capacity is not re-selected.
        Dim repository As New Controller.MapRepository(Parameter.Settings, Parameter.Equipment)
        '親ユニット全て取得
        Dim unit As Entity.IUnit = repository.GetParent(CType(item.DrawUnit, Entity.IUnit))
        While unit IsNot Nothing AndAlso unit.UnitDataType <> DataType.OutdoorData
            unit = repository.GetParent(unit)
        End While

        Dim beforeCapacity As String = String.Empty
        If unit IsNot Nothing Then
            ' The outdoor capacity name is captured before any indoor update so the change dialog
            ' can compare old with new.
            beforeCapacity = unit.CapacityName
        End If

        Dim changeStatusCollection As New Entity.ChangeStatusCollection
        Dim capacityNameChanged As Boolean = False

        '子ユニット(室内機)全て取得
        For Each child As Entity.IUnit In repository.GetChildren(item.DrawUnit)
            If child.UnitDataType = DataType.IndoorData Then
                Dim indoor As Entity.IndoorDetails = DirectCast(child, Entity.IndoorDetails)
                Dim beforeIndoorCapacityName As String = indoor.CapacityName
                ' The distance to the outdoor unit starts at the indoor's own branch length and
                ' then adds every ancestor's pipe length, including the outdoor unit's. For
                ' example, a branch of 3 under a joint of 5 and an outdoor pipe of 10 gives 18.
                indoor.ActualToOutdoorLength = indoor.ActualToBranchLength
                indoor.EquivalentToOutdoorLength = indoor.EquivalentToBranchLength

                '親ユニット全て取得
                Dim parent As Entity.IUnit = repository.GetParent(indoor)
                While parent IsNot Nothing
                    indoor.ActualToOutdoorLength += parent.ActualPipeLength
                    indoor.EquivalentToOutdoorLength += parent.EquivalentPipeLength
                    parent = repository.GetParent(parent)
                End While
                ' Only indoor units with automatic capacity are re-selected and listed. Their
                ' lengths are recalculated either way.
                If indoor.CapacityAuto Then
                    indoor.UpdateSelectedCapacity()
                    Dim changeEntity As New Entity.ChangeStatusEntity(indoor, beforeIndoorCapacityName, indoor.CapacityName)
                    changeStatusCollection.Add(changeEntity)
                    capacityNameChanged = capacityNameChanged Or changeEntity.CapacityChanged
                End If
            End If
        Next

        If unit IsNot Nothing AndAlso unit.CapacityAuto Then
            ' The cast is safe at this point because the walk above stops only on Nothing or on an
            ' outdoor-type unit.
            Dim outdoor As Entity.OutdoorDetails = DirectCast(unit, Entity.OutdoorDetails)
            Dim afterCapacityName As String = String.Empty
            ' If re-selection returns anything other than NoError, the new name is recorded as
            ' empty, so the dialog shows the outdoor capacity as lost.
            If outdoor.UpdateSelectedCapacity = ConnectingResult.NoError Then
                afterCapacityName = outdoor.CapacityName
            End If
            Dim changeEntity As New Entity.ChangeStatusEntity(outdoor, beforeCapacity, afterCapacityName)
            ' The outdoor entry is inserted at index 0 so it comes before the indoor entries in
            ' the dialog.
            changeStatusCollection.Insert(0, changeEntity)
            capacityNameChanged = capacityNameChanged Or changeEntity.CapacityChanged
        End If


        If capacityNameChanged Then
            ' Refilling the sheets resets their active cells, so both positions are saved first
            ' and restored afterwards.
            Dim outdoorActivePosition As GrapeCity.Win.ElTabelle.Position = Me.OutdoorSheet.ActivePosition
            Dim connectingActivePosition As GrapeCity.Win.ElTabelle.Position = Me.ConnectedSheet.ActivePosition

            _outdoorListEditor.SetValue()
            SetIndoorLists()

            Me.OutdoorSheet.ActivePosition = outdoorActivePosition
            Me.ConnectedSheet.ActivePosition = connectingActivePosition

            ' The dialog appears only when at least one capacity name actually changed.
            Using dialog As New UnitChangeDialog
                dialog.Parameter = Parameter
                dialog.ChangeStatus = changeStatusCollection
                dialog.ShowDialog(Me)
            End Using
        End If

    End Sub
    ''' <summary>
    ''' シート更新を停止します。
    ''' </summary>
    Protected Overridable Sub BeginSheetUpdate()
        Me.OutdoorSheet.BeginUpdate()
        Me.ConnectedSheet.BeginUpdate()
    End Sub
    ''' <summary>
    ''' シート更新の停止を解除します。
    ''' </summary>
    Protected Overridable Sub EndSheetUpdate()
        ' The connected list is autofitted while its updates are still suspended, so the resize is
        ' painted once when EndUpdate runs.
        Me.OutdoorSheet.EndUpdate()
        _connectedListEditor.Autofit()
        Me.ConnectedSheet.EndUpdate()
    End Sub
    ''' <summary>
    ''' シート更新を停止します。
    ''' </summary>
    Private Sub BeginSheetUpdateImp() Implements IDrawWindow.BeginSheetUpdate
        BeginSheetUpdate()
    End Sub
    ''' <summary>
    ''' シート更新の停止を解除します。
    ''' </summary>
    Private Sub EndSheetUpdateImp() Implements IDrawWindow.EndSheetUpdate
        EndSheetUpdate()
    End Sub

    ''' <summary>
    ''' 指定した室内機をコピー先のシートに設定します。
    ''' </summary>
    Protected Sub AddIndoorData(ByVal indoor As Midarel.Entity.IndoorSetting)
        ' The sheet's current MaxRows is passed as the row for the new indoor data.
        _connectedListEditor.SetData(Me.ConnectedSheet.MaxRows, indoor)
    End Sub
    ''' <summary>
    ''' 指定した室内機をコピー先のシートに設定します。
    ''' </summary>
    Private Sub AddIndoorDataImp(ByVal indoor As Midarel.Entity.IndoorSetting) Implements IDrawWindow.AddIndoorData
        AddIndoorData(indoor)
    End Sub

    ''' <summary>
    ''' コピー実行後の室外情報を室外機一覧に反映します。
    ''' </summary>
    ''' <param name="outdoorDetail"></param>
    ''' <remarks></remarks>
    Protected Sub AfterCopy(ByVal outdoorDetail As Midarel.St.Entity.OutdoorDetails)
        ' Columns 1, 8, 7 and 4 of the active row receive the capacity name, connected indoor
        ' count, connected rate and capacity size. The active row must therefore be the copied
        ' system's row.
        Me.OutdoorSheet.SetValue(1, OutdoorSheet.ActivePosition.Row, outdoorDetail.CapacityName)
        Me.OutdoorSheet.SetValue(8, OutdoorSheet.ActivePosition.Row, outdoorDetail.ConnectedIndoorNo.Count)
        Me.OutdoorSheet.SetValue(7, OutdoorSheet.ActivePosition.Row, outdoorDetail.ConnectedRatePercent)
        Me.OutdoorSheet.SetValue(4, OutdoorSheet.ActivePosition.Row, outdoorDetail.CapacitySize)
    End Sub
    ''' <summary>
    ''' コピー実行後の室外情報を室外機一覧に反映します。
    ''' </summary>
    ''' <param name="outdoorDetail"></param>
    ''' <remarks></remarks>
    Private Sub AfterCopyImp(ByVal outdoorDetail As Midarel.St.Entity.OutdoorDetails) Implements IDrawWindow.AfterCopy
        AfterCopy(outdoorDetail)
    End Sub

    ''' <summary>
    ''' 室外機一覧の値を更新します。
    ''' </summary>
    Protected Sub SetMaxSelectionRate(ByVal rate As String)
        ' Writes the rate into column 6 of whichever outdoor row is active.
        Me.OutdoorSheet.SetValue(6, OutdoorSheet.ActivePosition.Row, rate)
    End Sub
    ''' <summary>
    ''' 室外機一覧の値を更新します。
    ''' </summary>
    Private Sub SetMaxSelectionRateImp(ByVal rate As String) Implements IDrawWindow.SetMaxSelectionRate
        SetMaxSelectionRate(rate)
    End Sub

    ''' <summary>
    ''' 室内一覧表の表示を更新します。
    ''' </summary>
    Protected Overridable Sub SetIndoorLists()

    End Sub

    ''' <summary>
    ''' コピー元のキーを削除します。
    ''' </summary>
    Protected Sub ClearSourceKey()
        ' Clearing both keys disables Paste the next time the context menu opens.
        _cutSourceUnitKey = Nothing
        _copySourceUnitKey = Nothing
    End Sub

    ''' <summary>
    ''' グラフィックのリサイズを行います。
    ''' </summary>
    Protected Overridable Sub ResizeGraphic()

    End Sub
    ''' <summary>
    ''' グラフィックのリサイズを行います。
    ''' </summary>
    Private Sub ResizeGraphicImp() Implements IDrawWindow.ResizeGraphic
        ResizeGraphic()
    End Sub

    ''' <summary>
    ''' 指定された機器がT-Joint(子要素のMaxが2のもの)かどうかを判定します。
    ''' </summary>
    ''' <param name="key">判定したい分岐管のキー</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsYJointKey(ByVal key As String) As Boolean
        ' Returns True only for a joint item in the current system with MaxChildrenCount of
        ' exactly 2. Unknown keys and other item types return False.
        Dim target As Graphics.DrawItemEntity = _designManager.GetDrawItem(Me.CurrentOutdoorNo, key)
        If target Is Nothing Then
            Return False
        ElseIf target.Type <> DataType.JointData OrElse target.MaxChildrenCount <> 2 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' 指定された機器が削除可能かどうかを判定し、戻り値にて返します。
    ''' </summary>
    ''' <param name="currentKey"></param>
    ''' <param name="reparentingKey">現在機器の子機器の新しい親機器となるキー</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Y-Joint以外のJointが選択された又は、
    ''' Y-Jointが選択され、その親機器が室外機、その子機器(室内機)が1台以上の状況のみ削除可能とします。
    ''' 
    ''' Y-Jointを削除する際、子機器の再親機器を必要とするため、ダイアログを表示し、その指定を求めます。
    ''' </remarks>
    Protected Function CanDeleteJoint(ByVal currentKey As String, ByRef reparentingKey As String) As Boolean
        ' reparentingKey is cleared first, so it stays Nothing on every path except the two
        ' Y-joint delete cases.
        reparentingKey = Nothing

        Dim selectedItem As Graphics.DrawItemEntity = _designManager.GetDrawItem(Me.CurrentOutdoorNo, currentKey)
        If selectedItem Is Nothing Then
            Return False
        ElseIf Not IsYJointKey(_targetUnitKey) Then
            Return MessageManager.Show(802, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
        Else
            Using dialog As New JointDeleteConfirmDialog
                If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If

                ' A DeleteCase that is neither value reaches the final True with reparentingKey
                ' still Nothing.
                Select Case dialog.DeleteCase
                    Case JointDeleteCase.FirstBranchDetele
                        ' Deleting the first branch keeps the child with the highest Row as the
                        ' new parent. With children on rows 2 and 5, the row-5 child takes over.
                        Dim nextParent As Graphics.DrawItemEntity = selectedItem.Children.MaxBy(Function(child As Graphics.DrawItemEntity) child.Row)
                        If Not CanRemainOtherside(selectedItem, nextParent) Then
                            Return False
                        End If

                        reparentingKey = nextParent.Key
                    Case JointDeleteCase.LastBranchDelete
                        ' Deleting the last branch keeps the child with the lowest Row instead,
                        ' row 2 in the same example.
                        Dim nextParent As Graphics.DrawItemEntity = selectedItem.Children.MinBy(Function(child As Graphics.DrawItemEntity) child.Row)
                        If Not CanRemainOtherside(selectedItem, nextParent) Then
                            Return False
                        End If

                        reparentingKey = nextParent.Key
                End Select
            End Using
        End If

        Return True
    End Function

    ''' <summary>
    ''' deleteTargetが室外機の1台目の分岐の場合、同一室外機の一台目になり得るremainTargetのみtrueを返します。
    ''' </summary>
    ''' <param name="deleteTarget">削除のターゲット</param>
    ''' <param name="remainTarget">残るターゲット</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CanRemainOtherside(ByVal deleteTarget As Graphics.DrawItemEntity, ByVal remainTarget As Graphics.DrawItemEntity) As Boolean
        ' Only a joint whose parent is the outdoor unit restricts the remaining child: that child
        ' must be able to become first, or be a free place. deleteTarget must have a parent.
        If deleteTarget.Parent.Type <> DataType.OutdoorData Then
            Return True
        ElseIf remainTarget.CanBecomeFirst Then
            ' For example, deleting a joint under the outdoor unit whose remaining child is an
            ' indoor unit that cannot become first returns False, and the delete is refused.
            Return True
        Else
            Return remainTarget.Type = DataType.FSUnitData
        End If
    End Function


#Region "state"
    ''' <summary>状態管理</summary>
    Private _solver As Memento.StateSolver(Of Memento.ViewState)

    ''' <summary>画面の状態管理</summary>
    Private _viewState As Memento.ViewState

    ''' <summary>前に戻せるか否か</summary>
    Protected ReadOnly Property CanUndo() As Boolean
        Get
            ' False whenever there is no solver, which happens while the window is hidden or when
            ' UndoLimit did not parse.
            If _solver Is Nothing Then
                Return False
            Else
                Return _solver.CanUndo
            End If
        End Get
    End Property

    ''' <summary>
    ''' 前の状態に戻します。
    ''' </summary>
    Protected Sub Undo()
        ' Undo and Redo call the solver directly, so callers check CanUndo or CanRedo first; both
        ' read False when the solver is absent.
        _solver.Undo()
    End Sub

    ''' <summary>
    ''' 次の状態に移行します。
    ''' </summary>
    Protected Sub Redo()
        _solver.Redo()
    End Sub

    ''' <summary>前に進めるか否か</summary>
    Protected ReadOnly Property CanRedo() As Boolean
        Get
            If _solver Is Nothing Then
                Return False
            Else
                Return _solver.CanRedo
            End If
        End Get
    End Property

    ''' <summary>
    ''' 状態を記録出来るか否かを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsStorable() As Boolean
        ' Both objects are created together in InitializeState and cleared together on hide, so
        ' either both exist or neither does.
        Return _viewState IsNot Nothing AndAlso _solver IsNot Nothing
    End Function

    ''' <summary>
    ''' 操作履歴に状態を保存します。
    ''' </summary>
    Protected Sub StoreState()
        ' The shared _viewState is given the current selections of both sheets before Store, so
        ' each snapshot carries the rows selected at that moment.
        If Not IsStorable() Then Return
        'ビューの状態を更新
        _viewState.SelectedOutdoors = Me.OutdoorSheet.GetSelectedRowIndexes()
        _viewState.SelectedConnected = Me.ConnectedSheet.GetSelectedRowIndexes()
        'ビューの状態を保存
        _solver.Store()
    End Sub

    ''' <summary>
    ''' 共通設定の変更に失敗した場合の処理を行います。
    ''' </summary>
    Protected Overrides Sub SettingChangeFailure()
        ' After the base failure handling, both lists are reloaded from settings so the sheets and
        ' the drawing's indoor units match again.
        MyBase.SettingChangeFailure()

        '室外機一覧表の状況を更新し、図面の室内機も復元
        _outdoorListEditor.SetValue()
        _connectedListEditor.SetListConnected(Me.CurrentOutdoorNo)
    End Sub

    ''' <summary>
    ''' ユニットリストを更新します。
    ''' </summary>
    Protected Overridable Sub UpdateUnitList()

    End Sub
    ''' <summary>
    ''' ユニットリストを更新します。
    ''' </summary>
    Private Sub UpdateUnitListImp() Implements IDrawWindow.UpdateUnitList
        UpdateUnitList()
    End Sub

    ''' <summary>
    ''' 入力可能な最大配管長さを取得します。
    ''' </summary>
    Private Function GetInputtableMaximumLength(ByVal parentType As DataType) As Double
        ' A new OutdoorDetails is built from the current system's setting on every call, so the
        ' limit reflects the latest settings.
        Dim manager As New Manager.AllowableManager
        Dim setting As Midarel.Entity.OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        Dim outdoor As New Entity.OutdoorDetails(setting, Parameter.Settings, Parameter.Equipment)

        ' An outdoor parent gets the main-pipe maximum. Every other parent type gets the maximum
        ' equivalent branching length.
        If parentType = DataType.OutdoorData Then
            Return manager.GetMaxMainLength(outdoor.UnitType, outdoor.CapacityName, outdoor.IsConnectedPmv, _
                                            outdoor.PhaseSystem, outdoor.HorsePower, outdoor.GetHeightBetweenIndoor(), outdoor.IndoorSelectionMode)
        Else
            Return manager.GetLengthMaxEquivalentBranching(outdoor.UnitType, outdoor.IsConnectedPmv, outdoor.PhaseSystem, outdoor.HorsePower, _
                                               outdoor.ContainsOverBoundaryDxIFRA, outdoor.IndoorSelectionMode)
        End If
    End Function

    Private Sub ShowIntegrityViolationExceptionImp(ByVal ex As Calculater.IntegrityViolationException) Implements IDrawWindow.ShowIntegrityViolationException
        ' Lets the presenter show integrity violations through the interface using this window's
        ' own display.
        ShowIntegrityViolationException(ex)
    End Sub
#End Region
#End Region


End Class
