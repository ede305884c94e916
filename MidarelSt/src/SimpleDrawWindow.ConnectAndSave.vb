' Connects and disconnects indoor units on the current outdoor unit in the simple drawing window,
' and commits the edited settings when the project is saved. Connecting runs integrity and
' capacity checks, may ask to raise the selection rate to 100 for fresh-air units, and then
' refreshes the outdoor list, the connected list and the outdoor sheet's active row. Saving first
' asks for confirmation and checks the current outdoor unit. It then copies each settings section
' from Parameter.Settings into _baseSettings, writes a thumbnail, and shows warnings about
' quantity and height. CurrentOutdoorNo, Parameter.Settings, _baseSettings and IsSaved are the
' state these methods share.
Imports Midarel.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Connects
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Entity
Imports Midarel.St.Extensions.EnumerableExtensions
Imports Midarel.St.Graphics
Imports Midarel.St.Memento
Imports Midarel.St.UI.Forms.Environments
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.UI.Forms
Imports Infragistics.Win.UltraWinExplorerBar
Imports Midarel.ModelTypes

Partial Public Class SimpleDrawWindow
    Inherits DrawWindowBase

#Region "フィールド"

#End Region

#Region "メソッド"

#Region "機器の接続"

    ''' <summary>
    ''' Checks run only when adding. An integrity violation is shown and returns False before any
    ''' sheet refresh. A capacity rejection restores the selection rate, but the sheets are still
    ''' refreshed. The result is the capacity check's verdict, so a removal that fails it is also
    ''' skipped.
    ''' </summary>
    Private Function SetChildIndoorItem(ByVal indoorNo As Integer, ByVal isAdd As Boolean) As Boolean
        ' ======================================================================================''
        '　機能：子機の接続/解除をする。
        '  引数：indoorNo：子機No
        '      ：isAdd   　：追加する場合Trueを指定する。
        ' 戻値：追加成功の場合True、失敗の場合False。
        ' ======================================================================================''
        Dim targetOutdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        ' The details object built here is what receives ConnectIndoor/DisconnectIndoor and
        ' supplies the values written back to the sheet.
        Dim targetDetails As OutdoorDetails = New OutdoorDetails(targetOutdoor, Parameter.Settings, Parameter.Equipment)
        Dim targetIndoor As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(indoorNo)
        Dim targetHorsePower As Double = New IndoorDetails(targetIndoor, Parameter.Settings, Parameter.Equipment).HorsePower
        ' Saved before the checks so that a rate change made during them can be undone if the
        ' capacity check then rejects the connection.
        Dim beforeMaxSelectionRate As Integer = targetOutdoor.MaxSelectionRate

        ' 削除する場合は、子機容量を負に設定しておく。
        If Not isAdd Then
            targetHorsePower = targetHorsePower * -1
        Else
            ' 追加しようとする場合、警告事項をチェックする。
            Try
                ' 子機台数制限のチェック
                Calculater.IntegrityChecker.CheckIndoorOfWiringSystem(targetOutdoor, Parameter.Settings, 1, Nothing, Nothing, Nothing) _
                    .Match(Result.EmptyAction(Of Unit)(), Sub(ex) Throw ex)
                ' DXシリーズをI/F RAに併設していないか
                IntegrityChecker.CheckDxIFRAConnect(targetOutdoor, {targetIndoor}, Parameter.Settings, _
                                                    Parameter.Equipment).Match(Result.EmptyAction(Of Unit)(), Sub(ex) Throw ex)
                ' Only fresh-air and hot-water models get an extra check. A False from either (for
                ' example, the user cancelling the rate change) returns at once, with no capacity
                ' check and no sheet refresh.
                Select Case targetIndoor.ModelType
                    Case ModelTypes.FreshAir
                        If Not IsConnectableFreshAir(targetIndoor, targetDetails, targetHorsePower) Then Return False
                    Case ModelTypes.HotWaterModule
                        If Not IsConnectableHotWater(targetIndoor, targetDetails, targetHorsePower) Then Return False
                End Select
            Catch ex As Calculater.IntegrityViolationException
                ' Both rule checks above rethrow their failure, so a violation from them lands
                ' here and the connection is refused.
                ShowIntegrityViolationException(ex)
                Return False
            End Try
        End If

        ' 定格合計能力が超過してはいけない
        Dim isConnectable As Boolean = CheckOutdoorCapacity(targetOutdoor.No, targetIndoor.ModelID, isAdd)

        ' CheckOutdoorCapacity is called for both adding and removing, so this gate also applies
        ' to disconnection.
        If isConnectable Then
            If isAdd Then
                ' 全熱交換機を接続した場合のみ、対象室外機について「外空気処理全熱交換ユニットが全量接続されていません。」メッセージの
                ' チェックを行う。
                If New FAIntakeAllConnectingRule(Parameter.Settings).IsWarned(targetOutdoor, targetIndoor) Then
                    ' This is a warning only: after OK the indoor unit is still connected on the
                    ' next step.
                    MessageManager.Show(665, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' 追加する場合は追加する。
                targetDetails.ConnectIndoor(targetIndoor)
            Else
                ' 削除する場合は削除する。
                targetDetails.DisconnectIndoor(targetIndoor)
            End If
        Else
            ' 接続してはいけない場合は、最大選択率を戻しておく。
            If beforeMaxSelectionRate <> targetOutdoor.MaxSelectionRate Then
                ' Writes back only when the value actually changed during the checks.
                targetOutdoor.MaxSelectionRate = beforeMaxSelectionRate
            End If
        End If

        ' 画面をセットする。
        _outdoorListEditor.SetValue()
        ' The rest of the refresh runs even when the connection was refused, so the row shows the
        ' current state. Columns 1, 8, 7 and 4 of the active row get the capacity name, connected
        ' count, connected rate percent and capacity size.
        _connectedListEditor.SetListConnected(CurrentOutdoorNo)
        OutdoorSheet.SetValue(1, OutdoorSheet.ActivePosition.Row, targetDetails.CapacityName)
        OutdoorSheet.SetValue(8, OutdoorSheet.ActivePosition.Row, _
                              targetDetails.ConnectedIndoorNo.Count)
        OutdoorSheet.SetValue(7, OutdoorSheet.ActivePosition.Row, _
                              targetDetails.ConnectedRatePercent)
        OutdoorSheet.SetValue(4, OutdoorSheet.ActivePosition.Row, targetDetails.CapacitySize)
        Return isConnectable

    End Function

    ''' <summary>全熱交換機の室外機への接続可否を返します。</summary>
    ''' <param name="indoor">子機モデル</param>
    ''' <param name="outdoor">室外機詳細</param>
    ''' <param name="addHp">追加するHp</param>
    ''' <returns>全熱交換機の室外機への接続可否</returns>
    Private Function IsConnectableFreshAir( _
        ByVal indoor As IndoorSetting,
        ByVal outdoor As OutdoorDetails,
        ByVal addHp As Double) As Boolean

        ' 全熱交換機の配管関連の規約をチェックする。
        IntegrityChecker.CheckFreshAirConnect(outdoor, 0, 0, addHp, 1, addHp, _
                                              Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        ' 全熱交換機の選択率が100%でない場合は選択率を100%に変える。
        If outdoor.MaxSelectionRate <> 100 Then
            ' 選択率を100%にすることをメッセージで尋ねる。
            If MessageManager.Show(657, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return False
            ' Set only after the user answers OK. On Cancel the method returns False with the rate
            ' untouched.
            outdoor.MaxSelectionRate = 100
            ' Column 6 of the active row mirrors the new rate as a percent.
            OutdoorSheet.SetValue(6, OutdoorSheet.ActivePosition.Row, outdoor.MaxSelectionRatePercent)
            ' INFO: 選択率が変わると能力が変わるが、その処理は機器の親子関係により自動で行われる。
        End If
        ' Reached when the rate was already 100 or the user accepted the change to 100.
        Return True
    End Function

    ''' <summary>温水モジュールの室外機への接続可否を返します。</summary>
    ''' <param name="indoor">子機モデル</param>
    ''' <param name="outdoor">室外機詳細</param>
    ''' <param name="addHp">追加するHp</param>
    ''' <returns>温水モジュールの室外機への接続可否</returns>
    Private Function IsConnectableHotWater( _
            ByVal indoor As IndoorSetting,
            ByVal outdoor As OutdoorDetails,
            ByVal addHp As Double) As Boolean

        ' 温水モジュールの配管関連の規約をチェックする。
        IntegrityChecker.CheckHotWaterConnect(outdoor, 0, 0, addHp, 1, addHp, _
                                              Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
        ' とりあえずは条件が変わっても選択率を自動的に変えない対応で行く。
        Return True
    End Function

    ''' <summary>
    ''' EndUpdate sits in Finally so the sheet resumes drawing even if filling the connected list
    ''' throws.
    ''' </summary>
    Protected Overrides Sub SetIndoorLists()
        ' 子機を含むコントロールをセットする。
        Try
            ConnectedSheet.BeginUpdate()
            ' INFO: リストのメソッドでも制御を行っている。
            _connectedListEditor.SetListConnected(CurrentOutdoorNo)
        Finally
            ConnectedSheet.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Builds fresh details for the current outdoor unit after saving and only warns; it does not
    ''' change what was saved. Results other than the three handled cases show nothing.
    ''' </summary>
    Private Sub CheckConnectedQuantityRule()
        ' 子機台数規制のチェックを行う。
        Dim targetOutdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        Dim targetDetails As OutdoorDetails = New OutdoorDetails(targetOutdoor, Parameter.Settings, Parameter.Equipment)
        Dim result As ConnectedQuantityResult = (New ConnectedQuantityRule).Result(targetDetails)

        Select Case result
            Case ConnectedQuantityResult.Violation
                MessageManager.Show(607, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            ' Under and over horsepower share one message, picked by what is connected: fresh air
            ' wins over hot water, and otherwise the general quantity message is used.
            Case ConnectedQuantityResult.UnderHorsePower, ConnectedQuantityResult.OverHorsePower
                ' Hpが上下する場合はそのメッセージを表示する。
                Dim message As MessageID = If(targetDetails.IsConnectedFreshAir, _
                                              MessageID.FreshAirModuleConnectedQuantityViolation, _
                                              If(targetDetails.IsConnectedHotWaterModule, _
                                                 MessageID.HotWaterModuleConnectedQuantityViolation, _
                                                 MessageID.ConnectedQuantityRuleViolation))

                ' The message text is filled with the details' minimum and maximum selection
                ' values.
                Dim text As String = MessageManager.GetMessage(message, targetDetails.MinSelection, targetDetails.MaxSelection)
                MessageBox.Show(Me, text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select

    End Sub

    ''' <summary>
    ''' Both checks are independent, so when both indoor and outdoor heights are distrusted, two
    ''' message boxes appear in turn.
    ''' </summary>
    Private Sub CheckDistrustHeight()
        ' 信頼できない高さが含まれている保存の場合、そのメッセージを表示する。
        Dim targetOutdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo)
        Dim targetDetails As OutdoorDetails = New OutdoorDetails(targetOutdoor, Parameter.Settings, Parameter.Equipment)
        Dim showMessage = _
            Sub(id As Integer)
                ' Each message is filled with the distrusted height and the mark of the length
                ' unit chosen in the view options.
                Dim text As String = MessageManager.GetMessage(id, targetDetails.DistrustHeight, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit))
                MessageBox.Show(Me, text, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Sub
        If targetDetails.IsDistrustIndoorHeight Then
            showMessage.Invoke(MessageID.IndoorHeightLimitMaxOver)
        End If
        If targetDetails.IsDistrustOutdoorHeight Then
            showMessage.Invoke(MessageID.OutdoorHeightLimitOver)
        End If
    End Sub

#Region "プロジェクトの保存"

    ''' <summary>
    ''' Only the outdoor unit in CurrentOutdoorNo is checked, not every outdoor unit in the
    ''' settings.
    ''' </summary>
    Private Function CheckIntegrity() As Boolean
        ' ===============================================''
        '　機能：矛盾のチェックを行う。
        '　引数： なし
        ' 戻値：True(問題なし)/False(問題あり)
        ' ===============================================''
        Try
            ' 現在の室外機のみ矛盾チェック
            IntegrityChecker.CheckOutdoorOfWiringSystem(New OutdoorDetails( _
                    Parameter.Settings.OutdoorSettings.GetOutdoorSetting(CurrentOutdoorNo), Parameter.Settings, Parameter.Equipment), Parameter.Settings)
            ' Reached only when the check did not throw. A violation is shown in the Catch and
            ' reported as False.
            Return True
        Catch ex As IntegrityViolationException
            ShowIntegrityViolationException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the user's answer so callers can tell a completed save (OK/Yes) from a cancellation.
    ''' </summary>
    Private Function SaveProject(ByVal buttons As MessageBoxButtons) As DialogResult
        ' ===========================================================================''
        '　機能：プロジェクトを保存する。
        '　引数：buttons：フォルダ解析時にユーザーに問うメッセージボタン
        ' 戻値：ユーザーの応答
        ' ===========================================================================''
        If IsSaved Then
            ' 設計の保存が完了しており、部分的に保存操作を行っていた場合はここに来る。
            Select Case buttons
                ' When already saved, nothing is written again. The affirmative answer that fits
                ' the button set is returned, e.g. YesNoCancel gives Yes.
                Case MessageBoxButtons.OKCancel, MessageBoxButtons.OK : Return DialogResult.OK
                Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel : Return DialogResult.Yes
            End Select
        End If

        ' 保存する前に矛盾チェックをする。メッセージは'プロジェクトを保存しますか？'にする。
        Dim projResult As DialogResult = ShowProjectConfirmMessage(3, buttons)
        ' Cancel and No are passed back unchanged. Any other answer goes on to the integrity check
        ' and commit.
        Select Case projResult
            Case DialogResult.Cancel, DialogResult.No
                Return projResult

            Case Else
                ' A failed check returns Cancel with nothing copied into _baseSettings.
                If CheckIntegrity() Then
                    ' The wait cursor covers the section copies and the thumbnail write.
                    Cursor.Current = Cursors.WaitCursor

                    ' システム区分設定を保存する。
                    SaveSystem()
                    ' 室外機設定を保存する。
                    SaveOutdoor()
                    ' 子機設定を保存する。
                    SaveIndoor()
                    ' 分岐設定を保存する。
                    SaveJoint()
                    ' 空気処理ユニット設定を保存する。
                    SaveFSUnit()
                    ' ダミー設定を保存する。
                    SaveDummy()
                    ' コントローラー設定を保存する。
                    SaveController()
                    ' オプション設定を保存する。
                    SaveOption()
                    ' 画像ファイルをファイル保存する。
                    SaveImage()

                    ' Set before the post-save warnings so the saved state holds whatever the user
                    ' does with those messages.
                    IsSaved = True
                    ' ヒストリー初期化の為の処理。
                    IsChanged = True

                    ' 子機台数制限ルールのチェックを行う。
                    CheckConnectedQuantityRule()
                    ' 信頼できない高さが含まれているのチェックを行う。
                    CheckDistrustHeight()

                    ' The cursor is reset before returning the confirmation answer.
                    Cursor.Current = Cursors.Default
                    Return projResult

                Else
                    ' 矛盾メッセージの後、保存はしない。
                    Return DialogResult.Cancel
                End If
        End Select
    End Function

    ''' <summary>
    ''' Replaces the whole system section with a Clone of the edited one instead of merging item by
    ''' item.
    ''' </summary>
    Private Sub SaveSystem()
        ' システム設定をコミットする。
        _baseSettings.SystemSetting = Parameter.Settings.SystemSetting.Clone()
    End Sub

    ''' <summary>
    ''' Syncs outdoor units by No in three steps: drop base items missing from the edit, copy edited
    ''' values into matching base items, then add clones of edited items the base lacks.
    ''' </summary>
    Private Sub SaveOutdoor()
        ' 室外機設定を保存する。
        Dim removeCount As Integer = 0
        ' The bound is fixed at the starting count while items are removed, so removeCount shifts
        ' the index back. Example: base [A,B,C] with B deleted: i=0 copies A; i=1 removes B
        ' (removeCount=1); i=2 reads index 1, which is now C.
        For i As Integer = 0 To _baseSettings.OutdoorSettings.Count - 1
            ' 1)削除
            Dim baseSetting As OutdoorSetting = _baseSettings.OutdoorSettings(i - removeCount)
            Dim targetSetting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(baseSetting.No)
            If targetSetting Is Nothing Then
                _baseSettings.OutdoorSettings.Remove(baseSetting)
                removeCount += 1
            Else
                ' 2)既存
                baseSetting.CopyFrom(targetSetting)
            End If
        Next
        ' Runs after the removal pass, so each lookup sees only the base items that survived.
        For Each targetSetting As OutdoorSetting In Parameter.Settings.OutdoorSettings
            If _baseSettings.OutdoorSettings.GetOutdoorSetting(targetSetting.No) Is Nothing Then
                ' 3)追加
                _baseSettings.OutdoorSettings.Add(targetSetting.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same three-step sync as SaveOutdoor, but keyed by ModelID. New items go through
    ''' ZoneSetting.Add rather than Children.
    ''' </summary>
    Private Sub SaveIndoor()
        ' 子機設定を保存する。
        Dim removeCount As Integer = 0
        ' The same index shift with removeCount as in SaveOutdoor keeps each remaining child
        ' visited once.
        For i As Integer = 0 To _baseSettings.ZoneSetting.Children.Count - 1
            ' 1)削除
            Dim baseSetting As IndoorSetting = _baseSettings.ZoneSetting.Children.Item(i - removeCount)
            Dim targetSetting As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(baseSetting.ModelID)
            If targetSetting Is Nothing Then
                _baseSettings.ZoneSetting.Children.Remove(baseSetting)
                removeCount += 1
            Else
                ' 2)既存
                baseSetting.CopyFrom(targetSetting)
            End If
        Next
        For Each targetSetting As IndoorSetting In Parameter.Settings.ZoneSetting.Children
            If _baseSettings.ZoneSetting.GetIndoorSetting(targetSetting.ModelID) Is Nothing Then
                ' 3)追加
                _baseSettings.ZoneSetting.Add(targetSetting.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same three-step sync as SaveOutdoor, keyed by joint No.
    ''' </summary>
    Private Sub SaveJoint()
        ' 分岐設定を保存する。
        Dim removeCount As Integer = 0
        For i As Integer = 0 To _baseSettings.JointSettings.Count - 1
            ' 1)削除
            Dim baseSetting As JointSetting = _baseSettings.JointSettings(i - removeCount)
            Dim targetSetting As JointSetting = Parameter.Settings.JointSettings.GetJointSetting(baseSetting.No)
            If targetSetting Is Nothing Then
                _baseSettings.JointSettings.Remove(baseSetting)
                removeCount += 1
            Else
                ' 2)既存
                baseSetting.CopyFrom(targetSetting)
            End If
        Next
        For Each targetSetting As JointSetting In Parameter.Settings.JointSettings
            If _baseSettings.JointSettings.GetJointSetting(targetSetting.No) Is Nothing Then
                ' 3)追加
                _baseSettings.JointSettings.Add(targetSetting.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same three-step sync as SaveOutdoor, keyed by unit No.
    ''' </summary>
    Private Sub SaveFSUnit()
        ' 空気処理ユニット設定を保存する。
        Dim removeCount As Integer = 0
        For i As Integer = 0 To _baseSettings.FSUnitSettings.Count - 1
            ' 1)削除
            Dim baseSetting As FSUnitSetting = _baseSettings.FSUnitSettings(i - removeCount)
            Dim targetSetting As FSUnitSetting = Parameter.Settings.FSUnitSettings.GetFSUnitSetting(baseSetting.No)
            If targetSetting Is Nothing Then
                _baseSettings.FSUnitSettings.Remove(baseSetting)
                removeCount += 1
            Else
                ' 2)既存
                baseSetting.CopyFrom(targetSetting)
            End If
        Next
        For Each targetSetting As FSUnitSetting In Parameter.Settings.FSUnitSettings
            If _baseSettings.FSUnitSettings.GetFSUnitSetting(targetSetting.No) Is Nothing Then
                ' 3)追加
                _baseSettings.FSUnitSettings.Add(targetSetting.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same three-step sync as SaveOutdoor, keyed by dummy No.
    ''' </summary>
    Private Sub SaveDummy()
        ' ダミー設定を保存する。
        Dim removeCount As Integer = 0
        For i As Integer = 0 To _baseSettings.DummyCollection.Count - 1
            ' 1)削除
            Dim baseSetting As DummyEntity = _baseSettings.DummyCollection(i - removeCount)
            Dim targetSetting As DummyEntity = Parameter.Settings.DummyCollection.GetDummy(baseSetting.No)
            If targetSetting Is Nothing Then
                _baseSettings.DummyCollection.Remove(baseSetting)
                removeCount += 1
            Else
                ' 2)既存
                baseSetting.CopyFrom(targetSetting)
            End If
        Next
        For Each targetSetting As DummyEntity In Parameter.Settings.DummyCollection
            If _baseSettings.DummyCollection.GetDummy(targetSetting.No) Is Nothing Then
                ' 3)追加
                _baseSettings.DummyCollection.Add(targetSetting.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The controller section is replaced whole with a Clone, like SaveSystem.
    ''' </summary>
    Private Sub SaveController()
        ' セントラルコントローラーをコミットする。
        _baseSettings.CentralControllerSetting = Parameter.Settings.CentralControllerSetting.Clone()
    End Sub

    ''' <summary>
    ''' The option section is replaced whole with a Clone, like SaveSystem.
    ''' </summary>
    Private Sub SaveOption()
        ' オプション設定をコミットする。
        _baseSettings.OptionSetting = Parameter.Settings.OptionSetting.Clone()
    End Sub

#End Region

    ''' <summary>
    ''' Writes a thumbnail of the drawing for the current outdoor unit, using the current history
    ''' entry's file path.
    ''' </summary>
    Private Sub SaveImage()
        ' サムネイルを保存する。
        Dim thumbnailManager As Thumbnail = New Thumbnail(CurrentOutdoorNo, CurrentHistory.FilePath, UnitDesignDraw)
        thumbnailManager.Save()
    End Sub

    Private Sub UpdateInformationWindow()
        ' Does nothing when no information window is open.
        If _information IsNot Nothing Then
            _information.SetValue()
        End If
    End Sub

    Protected Overrides Sub ResizeGraphic()
        Dim numer As String = ZoomToolStripComboBox.Text
        Dim numValue As Integer = 0
        ' Only whole-number text changes the zoom, e.g. "150" gives 1.5. Text that does not parse
        ' as an integer leaves the zoom as it was.
        If Integer.TryParse(numer, numValue) Then
            UnitDesignDraw.Zoom = Single.Parse(ZoomToolStripComboBox.Text) / 100
        End If
    End Sub

#End Region

#Region "子機操作"

    ''' <summary>
    ''' GetIDRow returns -1 when indoorNo is not in column 0, so no row is selected in that case.
    ''' The dialog opens modally for the current outdoor unit and is disposed by Using.
    ''' </summary>
    Protected Overrides Sub ShowEditIndoorDialog(ByVal indoorNo As Integer, ByVal outdoorNo As Integer)
        Dim targetRow As Integer = ConnectedSheet.GetIDRow(0, indoorNo)
        If targetRow > -1 Then ConnectedSheet.SetSelectedRange(targetRow, targetRow)
        Using dialog As IndoorUnitDialog = New IndoorUnitDialog(_outdoorListEditor, _connectedListEditor)
            dialog.Parameter = Parameter
            dialog.Mode = EditMode.IndoorAirHandlingUnit
            dialog.CurrentOutdoorNo = CurrentOutdoorNo
            dialog.SimpleMode = True
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Function GetIndoorModelControl(ByVal modelType As ModelTypes) As UltraExplorerBarItem
        ' 機器選択のエクスプローラーバーのコントロールを返す。
        Dim key As String = String.Format("Indoor{0:D2}", Convert.ToInt32(modelType))
        Return EquipmentExplorerBar.GetItemByKey(key)
    End Function

#End Region

#Region "ストレージ操作"

    Protected Overrides Sub UpdateUnitList()
        ' Refreshing the unit list here only means reloading the connected list for the current
        ' outdoor unit.
        SetIndoorLists()
    End Sub

#End Region

    ''' <summary>
    ''' After the base handling, redraws and resets state. It clears IsSaved so the next SaveProject
    ''' runs the full confirmation and commit again.
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        MyBase.SettingChangeSuccess()
        ' 画面を再表示し、状態を初期化する。
        DrawUnit()
        InitializeState()
        ChangeControlEnabled()
        IsSaved = False
    End Sub

#End Region

End Class
