' Coordinates the piping-diagram window by turning user actions (draw, rebuild, edit, drop,
' insert, move, copy) into changes to the design model, capacity checks, messages and view
' refreshes. Most edits are built from three functions handed to a ConnectingChecker: one makes
' the change and reports success, one redraws through DrawUnit and returns True, and one calls
' Rebuild and returns False. DrawUnit is the shared redraw path: it recreates the draw object,
' re-selects auto models, runs the piping rule check, draws, and then tells the view to resize and
' refresh its unit list. The copy paths first run CheckCopyIndoor or CheckCopyJoint, then
' CheckOutdoorCapacity, before anything is connected.
Imports Midarel.St.Graphics
Imports Midarel.St.Controller
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Calculater
Imports Midarel.Entity

''' <summary>
''' DrawWindowPresenterクラス
''' </summary>
''' <remarks></remarks>
Public Class DrawWindowPresenter

    ''' <summary>
    ''' View that receives every dialog, resize, list refresh and sheet-update call. It is set once
    ''' in the constructor and never replaced.
    ''' </summary>
    Private _view As IDrawWindow

    ''' <summary>
    ''' Supplies Settings and Equipment, which are passed to every ConnectingChecker, detail object
    ''' and integrity check. The code reaches it both as Parameter and as _parameter, the
    ''' auto-property's backing field.
    ''' </summary>
    Public Property Parameter As Parameter

    ''' <summary>
    ''' Does the drawing of the diagram for one outdoor unit in DrawUnit.
    ''' </summary>
    Public Property Graphics As UnitGraphics

    ''' <summary>
    ''' Holds the draw objects and items for each outdoor unit. Its backing field _designManager is
    ''' what the methods use.
    ''' </summary>
    Public Property DesignManager As DesignManager

    ''' <summary>
    ''' Runs the piping rule check on a draw object. DrawUnit and the drop methods show each
    ''' returned message id to the user.
    ''' </summary>
    Public Property PipeController As PipeController

    Public Property MessageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

    ''' <summary>
    ''' Source of the "KEY" tag of the currently selected diagram object, which the Edit methods use
    ''' to find the item.
    ''' </summary>
    Public Property UnitDesignDraw As DesignDraw

    ''' <summary>
    ''' When True, DrawUnit removes any existing draw object before creating it again. When False,
    ''' Create is called over the existing object.
    ''' </summary>
    Public Property AlwaysReset As Boolean

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="view">IDrawWindow</param>
    ''' <remarks></remarks>
    Public Sub New(view As IDrawWindow)
        ' The view is stored before any other member can be used, because almost every method
        ' reports back through it.
        _view = view
    End Sub

    ''' <summary>
    ''' 手動での再作図
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Sub Rebuild(ByVal outdoorNo As Integer)
        ' Fill is requested only when no draw object exists yet. For example, if outdoor unit 3
        ' has never been drawn, isFill is True; if it has, isFill is False and the object is
        ' removed and recreated.
        Dim isFill As Boolean = _designManager.GetDrawObject(outdoorNo) Is Nothing
        Rebuild(outdoorNo, isFill)
    End Sub

    ''' <summary>
    ''' Removing first means Create always starts from an empty slot for this outdoor unit, whatever
    ''' the AlwaysReset setting.
    ''' </summary>
    Private Sub Rebuild(ByVal outdoorNo As Integer, ByVal isFill As Boolean)
        If _designManager.GetDrawObject(outdoorNo) IsNot Nothing Then
            _designManager.Remove(outdoorNo)
        End If
        _designManager.Create(outdoorNo, isFill)
    End Sub

    ''' <summary>
    ''' ユニット図作成
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Sub DrawUnit(ByVal outdoorNo As Integer)
        ' Uses the same fill rule as Rebuild: fill only when the unit has no draw object yet.
        Dim isFill As Boolean = _designManager.GetDrawObject(outdoorNo) Is Nothing
        DrawUnit(outdoorNo, isFill)
    End Sub

    ''' <summary>
    ''' ユニット図作成
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <param name="isFill">フィルするかフラグ</param>
    ''' <remarks></remarks>
    Public Sub DrawUnit(ByVal outdoorNo As Integer, ByVal isFill As Boolean)
        ' Without AlwaysReset, an existing draw object is not removed here, and Create receives it
        ' as it stands.
        If AlwaysReset Then
            If _designManager.GetDrawObject(outdoorNo) IsNot Nothing Then
                _designManager.Remove(outdoorNo)
            End If
        End If
        ' Create must run before UpdateCapacityAutoModel and CheckInfo, because both work on the
        ' draw object this call produces.
        _designManager.Create(outdoorNo, isFill)
        '外機マスタがAutoになっているものは冷媒配管長さからモデルを再決定させる。
        UpdateCapacityAutoModel(outdoorNo)

        ' Each message id from the rule check is shown in one multiple-message box. When the check
        ' returns nothing to report, EmptyAction is run and no message appears.
        PipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), _
                Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                Sub(ids) _
                    MessageManager.ShowMultipleMessage( _
                        ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), _
                EmptyAction)

        '作図処理を行う
        Graphics.DrawPipingObject(_designManager.GetDrawObject(outdoorNo), False)
        ' The view is resized and its unit list refreshed only after drawing, so both reflect the
        ' new diagram.
        _view.ResizeGraphic()
        _view.UpdateUnitList()
    End Sub

    ''' <summary>
    ''' Editイベント
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function EditJoint(ByVal outdoorNo As Integer) As Boolean

        ' Compared with = Nothing, so an empty key is rejected as well as a null one.
        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        If (key = Nothing) Then Return False
        Dim item As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, key)
        If item Is Nothing Then Return False
        ' Only a joint with a parent can be edited, because the length dialog needs the parent's
        ' type.
        If item.Parent Is Nothing Then Return False
        Return EditJoint(outdoorNo, item)
    End Function

    Private Function EditJoint(ByVal outdoorNo As Integer, ByVal item As DrawItemEntity) As Boolean
        ' Looks up the joint's setting by item.No. Its lengths are copied into the item once the
        ' dialog is accepted.
        Dim setting As JointSetting = Parameter.Settings.JointSettings.GetJointSetting(item.No)
        Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
           Function()
               ' The lengths are read back from setting after the dialog, so any change made
               ' in the dialog must end up in setting. Under the outdoor unit the pipe is the
               ' main pipe, whose lengths the outdoor unit holds (the joint's are kept at zero).
               If item.Parent.Type = DataType.Outdoor Then
                   ' The dialog here receives the parent outdoor unit's lengths instead of the
                   ' joint's own.
                   Return _view.ChangePipeLength(item.Parent.Type, setting.Name, item.Parent.ActualPipeLength, item.Parent.EquivalentPipeLength) = Windows.Forms.DialogResult.OK
               End If
               Return _view.ChangePipeLength(item.Parent.Type, setting.Name, setting.ActualPipeLength, setting.EquivalentPipeLength) = Windows.Forms.DialogResult.OK
           End Function,
           Function()
               ' Copies the confirmed lengths from the setting into the drawn item before
               ' redrawing, so the status display and DrawUnit see the new values.
               item.ActualPipeLength = setting.ActualPipeLength
               item.EquivalentPipeLength = setting.EquivalentPipeLength
               _view.ShowChangeStatus(item)
               DrawUnit(outdoorNo)
               _view.ResizeGraphic()
               Return True
           End Function,
           Function()
               ' The failure branch rebuilds the diagram and returns False, so a rejected length
               ' change leaves no half-applied drawing.
               Rebuild(outdoorNo)
               Return False
           End Function).CheckAndUpdate()

    End Function

    ''' <summary>
    ''' 室内機編集イベント
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function EditIndoor(ByVal outdoorNo As Integer) As Boolean
        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        ' Uses Is Nothing, so unlike the other Edit methods an empty key passes this test and goes
        ' on to the lookup.
        If (key Is Nothing) Then Return False
        Dim item As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, key)
        If item Is Nothing Then Return False

        ' The indoor unit number is the key with every "I" removed. For example, "I12" becomes
        ' "12" and then 12. Integer.Parse throws if anything non-numeric is left.
        Dim no As Integer = Integer.Parse(key.Replace("I", String.Empty))
        _view.ShowEditIndoorDialog(no, outdoorNo)
        Return True
    End Function

    ''' <summary>
    ''' Editイベント
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function EditOutdoor(ByVal outdoorNo As Integer) As Boolean
        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        ' The selected item is only checked for existence. The dialog is opened for the outdoor
        ' unit as a whole, not for the item.
        If (key = Nothing) Then Return False
        Dim item As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, key)
        If item Is Nothing Then Return False

        _view.ShowEditOutdoorDialog(outdoorNo)
        Return True
    End Function

    ''' <summary>
    ''' Editイベント
    ''' </summary>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function EditFSUnit(ByVal outdoorNo As Integer) As Boolean

        Dim key As String = UnitDesignDraw.ObjectGetCurrentTag("KEY")
        If (key = Nothing) Then Return False

        Dim item As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, key)
        If item Is Nothing Then Return False
        Return EditFSUnit(outdoorNo, item)
    End Function

    Private Function EditFSUnit(ByVal outdoorNo As Integer, ByVal item As DrawItemEntity) As Boolean
        ' The FS unit setting is found by item.No. item.Parent is used without a null check, so
        ' the item must have a parent.
        Dim setting As FSUnitSetting = Parameter.Settings.FSUnitSettings.GetFSUnitSetting(item.No)
        Select Case _view.ChangeFSUnit(item.Parent.Type, setting.Name, setting.ActualPipeLength, _
                                  setting.EquivalentPipeLength, setting.HeightDiff)
            ' Any result other than OK (for example Cancel) falls through to Return False, and the
            ' diagram is not redrawn.
            Case Windows.Forms.DialogResult.OK
                item.ActualPipeLength = setting.ActualPipeLength
                item.EquivalentPipeLength = setting.EquivalentPipeLength
                DrawUnit(outdoorNo)
                _view.ResizeGraphic()
                Return True
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Jointドロップイベント
    ''' </summary>
    ''' <param name="destinationKey">コピー先Key</param>
    ''' <param name="drop">ドロップObject</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function DropJoint(ByVal destinationKey As String, ByVal drop As String(), ByVal outdoorNo As Integer, ByVal pipeCheck As Boolean) As Boolean
        ' Prefix rules on the destination key: a joint can never be dropped on an "F" item. Any
        ' target other than a "D" cell needs the user to confirm message 800.
        If destinationKey.StartsWith("F") Then
            Return False
        End If
        If Not destinationKey.StartsWith("D") Then
            If MessageManager.Show(800, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        ' The destination item is captured before the change, so its column and row can be used
        ' later to find the item at that place in the updated diagram.
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, destinationKey)
        Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' On an "I" item the joint is inserted above it. On other targets the item at the
                ' key is converted into the dropped joint.
                If destinationKey.StartsWith("I") Then
                    ' drop(0) is parsed as a DataType value and drop(1) as the number. Both must
                    ' be integer strings, or Integer.Parse throws.
                    Dim info As New ConvertInfo(CType(Integer.Parse(drop(0)), DataType), Integer.Parse(drop(1)))
                    Dim isInserted As Boolean = _designManager.InsertItem(outdoorNo, destinationKey, info)
                    If (Not isInserted) Then
                        MessageManager.Show(801, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Else
                    Dim info As New ConvertInfo(CType(Integer.Parse(drop(0)), DataType), Integer.Parse(drop(1)))
                    If Not _designManager.ConvertTo(info, outdoorNo, destinationKey) Then
                        MessageManager.Show(801, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If

                Return True
            End Function,
            Function()
                ' Positions are recalculated before the rule check and redraw, so both work on the
                ' new layout.
                _designManager.RebuildPosition(outdoorNo)
                If pipeCheck Then
                    PipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), _
                                             Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                        Sub(ids) _
                            MessageManager.ShowMultipleMessage( _
                                ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), _
                        EmptyAction)
                End If

                DrawUnit(outdoorNo, False)
                _view.ResizeGraphic()
                If pipeCheck Then
                    ' The item is looked up again by the saved column and row, so the length
                    ' dialog edits the item now at that place. The dialog opens only when that
                    ' item has a parent that is not the outdoor unit.
                    Dim sourceClone As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, source.Column, source.Row)
                    If sourceClone.Parent IsNot Nothing AndAlso sourceClone.Parent.Type <> DataType.Outdoor Then
                        EditJoint(outdoorNo, sourceClone)
                    End If
                End If
                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).CheckAndUpdate()
    End Function

    ''' <summary>
    ''' FSUnitドロップイベント
    ''' </summary>
    ''' <param name="destinationKey">コピー先Key</param>
    ''' <param name="drop">ドロップObject</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function DropFSUnit(ByVal destinationKey As String, ByVal drop As String(), ByVal outdoorNo As Integer, ByVal pipeCheck As Boolean) As Boolean
        ' An FS unit cannot be dropped on a joint or an indoor item. It also cannot go anywhere
        ' that already has a FresnAir item above it.
        If destinationKey.StartsWith("J") Then
            Return False
        End If
        If destinationKey.StartsWith("I") Then
            Return False
        End If
        If Not _designManager.GetUpperDrawItem(outdoorNo, destinationKey, DataType.FresnAir) Is Nothing Then
            Return False
        End If
        If Not destinationKey.StartsWith("D") Then
            If MessageManager.Show(800, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, destinationKey)
        Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                Dim longPipeFlag As Boolean = False
                ' The optional third element is the long-pipe flag. Boolean.Parse accepts only
                ' "True" or "False", ignoring case. For example {"5","2"} gives False, and
                ' {"5","2","True"} gives True.
                If drop.Length > 2 Then longPipeFlag = Boolean.Parse(drop(2))
                Dim info As New ConvertInfo(CType(Integer.Parse(drop(0)), DataType), Integer.Parse(drop(1)), longPipeFlag)
                Dim isInserted As Boolean = _designManager.ConvertTo(info, outdoorNo, destinationKey)
                If Not isInserted Then
                    Return isInserted
                End If
                ' Unlike DropJoint, positions are rebuilt inside the change step, so the redraw in
                ' the success step already sees the final layout.
                _designManager.RebuildPosition(outdoorNo)
                Return True
            End Function,
            Function()
                DrawUnit(outdoorNo, False)
                _view.ResizeGraphic()
                If pipeCheck Then
                    PipeController.CheckInfo(_designManager.GetDrawObject(outdoorNo), _
                                             Parameter.Settings.OptionSetting.Specify.PipingRuleCheck).Match( _
                        Sub(ids) _
                            MessageManager.ShowMultipleMessage( _
                                ids, MessageBoxButtons.OK, MessageBoxIcon.Exclamation), _
                        EmptyAction)
                    ' The item is looked up again by the saved position. The FS unit dialog opens
                    ' whenever that item has a parent, including the outdoor unit.
                    Dim sourceClone As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, source.Column, source.Row)
                    If sourceClone.Parent IsNot Nothing Then
                        EditFSUnit(outdoorNo, sourceClone)
                    End If
                End If
                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).CheckAndUpdate()
    End Function

    ''' <summary>
    ''' インサートイベント
    ''' </summary>
    ''' <param name="target">コピー先Key</param>
    ''' <param name="branch">追加する分岐数</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function InsertJoint(ByVal target As String, ByVal branch As Integer, ByVal outdoorNo As Integer) As Boolean

        ' A missing target returns False before any ConnectingChecker is built, so nothing is
        ' rebuilt.
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, target)
        If source Is Nothing Then
            Return False
        End If

        Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' The branch count is passed as the number of the new joint's ConvertInfo.
                If Not _designManager.InsertItem(outdoorNo, target, New ConvertInfo(DataType.Joint, branch)) Then Return False
                Return True
            End Function,
            Function()
                DrawUnit(outdoorNo, False)
                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).CheckAndUpdate()
    End Function
    ''' <summary>
    ''' 室内機挿入可能かチェック
    ''' </summary>
    ''' <param name="target">キー</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <param name="branch">分岐番号</param>
    ''' <returns>True:可能、False:不可能</returns>
    ''' <remarks></remarks>
    Public Function CanInsertFSUnit(ByVal target As String, ByVal outdoorNo As Integer, ByVal branch As Integer) As Boolean
        ' Returns False when the target is itself a FresnAir item, when the target sits directly
        ' under the outdoor unit and branch is 1, or when a FresnAir item lies above or below it.
        ' Otherwise it returns True.
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, target)
        If source Is Nothing Then Return False
        If source.Type = DataType.FresnAir Then
            Return False
        End If

        If (Not source.Parent Is Nothing) AndAlso _
           (source.Parent.Type = DataType.Outdoor) AndAlso _
           branch = 1 Then Return False

        If Not _designManager.GetUpperDrawItem(outdoorNo, target, DataType.FresnAir) Is Nothing Then
            Return False
        End If

        If Not _designManager.GetLowerDrawItem(outdoorNo, target, DataType.FresnAir) Is Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Repeats the FresnAir checks of CanInsertFSUnit, but does not test the rule for branch 1
    ''' directly under the outdoor unit. Callers that need that rule must call CanInsertFSUnit
    ''' first.
    ''' </summary>
    Public Function InsertFSUnit(ByVal target As String, ByVal branch As Integer, ByVal hasLongPipe As Boolean, ByVal outdoorNo As Integer) As Boolean

        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, target)
        If source Is Nothing Then
            Return False
        Else
            If source.Type = DataType.FresnAir Then
                Return False
            End If

            If Not _designManager.GetUpperDrawItem(outdoorNo, target, DataType.FresnAir) Is Nothing Then
                Return False
            End If

            If Not _designManager.GetLowerDrawItem(outdoorNo, target, DataType.FresnAir) Is Nothing Then
                Return False
            End If

            Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
                Function()
                    ' The long-pipe choice travels with the inserted item in its ConvertInfo.
                    If Not _designManager.InsertItem(outdoorNo, target, New ConvertInfo(DataType.FresnAir, branch, hasLongPipe)) Then Return False
                    Return True
                End Function,
                Function()
                    DrawUnit(outdoorNo, False)
                    Return True
                End Function,
                Function()
                    Rebuild(outdoorNo)
                    Return False
                End Function).CheckAndUpdate()
        End If

    End Function

    ''' <summary>
    ''' Moveイベント
    ''' </summary>
    ''' <param name="sourceKey">移動元Key</param>
    ''' <param name="destinationKey">移動先Key</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function MoveObject(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
        ' A move is only allowed onto a "D" cell.
        If (Not destinationKey.StartsWith("D")) Then Return False
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, sourceKey)
        If (source Is Nothing) Then Return False
        ' Rejected when the source reports that it contains the destination key, which keeps an
        ' item from being moved into itself.
        If source.Contains(destinationKey) Then Return False

        Return New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' The swap always reports success. Any rejection must come from the
                ' ConnectingChecker.
                _designManager.SwapItem(outdoorNo, sourceKey, destinationKey)
                Return True
            End Function,
            Function()
                DrawUnit(outdoorNo, False)
                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).CheckAndUpdate()
    End Function

    ''' <summary>
    ''' 室内機コピーイベント
    ''' </summary>
    ''' <param name="sourceKey">コピー元Key</param>
    ''' <param name="destinationKey">コピー対象Key</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function CopyIndoor(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
        If (Not destinationKey.StartsWith("D")) Then Return False
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, sourceKey)
        If (source Is Nothing) Then Return False
        ' The copy is a clone of the source indoor unit's setting, found through the drawn unit's
        ' number.
        Dim indoorSetting As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(source.DrawUnit.No)
        Dim copySetting As IndoorSetting = indoorSetting.Clone()

        ' The copy gets a fresh unit number and an incremented name. Its wiring, group, parent,
        ' drawing key, outdoor unit and grid position are all reset, so it starts unattached.
        copySetting.ModelID = Parameter.Settings.ZoneSetting.GetNewUnitNo
        copySetting.UnitName = VALRIVIA.Framework.Util.StringUtils.IncrementString(indoorSetting.UnitName)
        copySetting.OutdoorUnitNo = 0
        copySetting.GroupType = Midarel.Entity.IndoorSetting.GroupTypes.None
        copySetting.ParentID = 0
        copySetting.DrawKey = String.Empty
        copySetting.DrawParentKey = String.Empty
        copySetting.DrawOutdoorUnitNo = 0
        copySetting.Row = 0
        copySetting.Column = 0
        copySetting.ChildIndex = 0
        ' The copy is added to the zone settings before the connection attempt.
        Parameter.Settings.ZoneSetting.Add(copySetting)

        Dim outdoorSetting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
        Return CopyIndoor(destinationKey, outdoorSetting, copySetting)
    End Function

    ''' <summary>
    ''' 室内機コピーイベント
    ''' </summary>
    ''' <param name="destinationKey">コピー対象Key</param>
    ''' <remarks></remarks>
    Private Function CopyIndoor(ByVal destinationKey As String, ByVal outdoor As OutdoorSetting, ByVal indoor As IndoorSetting) As Boolean
        Try
            ' Sheet updates are suspended for the whole copy. The Finally block ends them even if
            ' a check throws.
            _view.BeginSheetUpdate()
            ' The rate is saved because CanCopyFreshAir, called with inquire False, may force it
            ' to 100.
            Dim oldRate As Integer = outdoor.MaxSelectionRate
            Dim indoorDetails As New IndoorDetails(indoor, Parameter.Settings, Parameter.Equipment)
            Dim outdoorDetails As New OutdoorDetails(outdoor, Parameter.Settings, Parameter.Equipment)
            ' The results of these two calls are not used here. CheckCopyIndoor is where they
            ' decide whether copying may go ahead.
            CanCopyFreshAir(indoorDetails, outdoorDetails, False)
            CanCopyHotWater(indoorDetails, outdoorDetails)
            Dim result As Boolean = False
            ' The capacity check runs with isAdd True for the single new unit. If it fails, no
            ' ConnectingChecker is built and result stays False.
            If CheckOutdoorCapacity(outdoor.No, {indoor.ModelID}, True) Then
                result = New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
                    Function()
                        ' The indoor unit is connected to the outdoor unit before it is placed on
                        ' the diagram at the destination key.
                        outdoorDetails.ConnectIndoor(indoor)
                        Dim info As New ConvertInfo(DataType.Indoor, indoor.ModelID)
                        Return _designManager.ConvertTo(info, outdoor.No, destinationKey)
                    End Function,
                    Function()
                        _view.AddIndoorData(indoor)
                        DrawUnit(outdoor.No, False)
                        Return True
                    End Function,
                    Function()
                        Rebuild(outdoor.No)
                        Return False
                    End Function).CheckAndUpdate()
            End If
            If Not result Then
                ' On failure, a rate that was changed is restored. For example, if a fresh-air
                ' copy pushed it from 80 to 100, it goes back to 80 and the view is shown the
                ' restored percentage.
                If oldRate <> outdoor.MaxSelectionRate Then
                    outdoor.MaxSelectionRate = oldRate
                    _view.SetMaxSelectionRate(outdoorDetails.MaxSelectionRatePercent)
                End If
            End If
            ' AfterCopy is called whether the copy succeeded or not.
            _view.AfterCopy(outdoorDetails)
            Return result
        Finally
            _view.EndSheetUpdate()
        End Try
    End Function

    ''' <summary>
    ''' Jointコピーイベント
    ''' </summary>
    ''' <param name="sourceKey">コピー元Key</param>
    ''' <param name="destinationKey">コピー対象Key</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function CopyJoint(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
        If (Not destinationKey.StartsWith("D")) Then Return False

        ' Both the source and the destination must exist as items. Otherwise the copy is refused
        ' without showing message 803.
        Dim sourceClone As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, sourceKey)
        If (sourceClone Is Nothing) Then Return False

        Dim destinationClone As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, destinationKey)
        If (destinationClone Is Nothing) Then Return False

        Dim result As Boolean = New ConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' The offsets between the destination and source cells are passed to Copy, which
                ' returns the number of the new joint.
                Dim row As Integer = destinationClone.Column - sourceClone.Column
                Dim column As Integer = destinationClone.Row - sourceClone.Row
                Dim no As Integer = _designManager.Copy(outdoorNo, sourceKey, destinationKey, row, column)
                Dim setting As JointSetting = Parameter.Settings.JointSettings.GetJointSetting(no)
                ' The new joint's own drawn item is removed, so that ConvertTo can place it at the
                ' destination key instead.
                _designManager.GetDrawObject(outdoorNo).RemoveItem(setting.DrawKey)

                Dim info As New ConvertInfo(DataType.Joint, no)
                Return _designManager.ConvertTo(info, outdoorNo, destinationKey, False, True)
            End Function,
            Function()
                DrawUnit(outdoorNo, False)
                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).CheckAndUpdate()
        ' Message 803 is shown for every failed copy, including a failure inside the
        ' ConnectingChecker.
        If Not result Then
            MessageManager.Show(803, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return result
    End Function

    ''' <summary>
    ''' 外機のキャパシティーをチェックする
    ''' Joint判定の結果でメッセージ小出し
    ''' </summary>
    ''' <param name="unitNo">ユニットID</param>
    ''' <param name="indoorNo">室内機ID</param>
    ''' <returns>True:OK、False:NG</returns>
    ''' <remarks></remarks>
    Public Function CheckOutdoorCapacity(ByVal unitNo As Integer, ByVal indoorNo As Integer, ByVal isAdd As Boolean) As Boolean
        ' Wraps the single number in an array, so both overloads run the same checks.
        Return CheckOutdoorCapacity(unitNo, {indoorNo}, isAdd)
    End Function

    ''' <summary>
    ''' 外機のキャパシティーをチェックする
    ''' Joint判定の結果でメッセージ小出し
    ''' </summary>
    ''' <param name="unitNo">ユニットID</param>
    ''' <param name="indoorNo">室内機ID</param>
    ''' <returns>True:OK、False:NG</returns>
    ''' <remarks></remarks>
    Public Function CheckOutdoorCapacity(ByVal unitNo As Integer, indoorNo As IEnumerable(Of Integer), ByVal isAdd As Boolean) As Boolean
        Dim outdoorSetting As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(unitNo)
        ' An outdoor unit with no setting fails the check without showing a message.
        If outdoorSetting Is Nothing Then Return False
        'キャパチェック
        Dim detail As New OutdoorDetails(outdoorSetting, Parameter.Settings, Parameter.Equipment)
        ' UpdateSelectedCapacity decides which result applies. Each capacity result has its own
        ' message, and each one returns False.
        Dim capacityResult As ConnectingResult = detail.UpdateSelectedCapacity(indoorNo, isAdd)
        If (capacityResult = ConnectingResult.OverCapacity) Then
            Dim message As String = MessageManager.GetMessage(605)
            ' When the margin check option is on, message 614 with the configured margin is added
            ' on a new line after message 605.
            If _parameter.Settings.OptionSetting.Specify.ConnectingMarginCheck Then
                message += vbCrLf _
                        + MessageManager.GetMessage(614, _
                                                    _parameter.Settings.OptionSetting.Specify.ConnectingMargin)
            End If
            MessageBox.Show( _
                message, _
                _view.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        ElseIf (capacityResult = ConnectingResult.RunOverCapacity) Then
            MessageManager.Show(610, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        ElseIf (capacityResult = ConnectingResult.RunOverCapacityJudgeCount) Then
            MessageManager.Show(615, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        ElseIf isAdd AndAlso _
            Not detail.CheckDivideCapacity(indoorNo, isAdd) AndAlso _
            MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 室内機コピーチェック
    ''' </summary>
    ''' <param name="sourceKey">コピー元Key</param>
    ''' <param name="outdoor">外機設定</param>
    ''' <remarks></remarks>
    Public Function CheckCopyIndoor(ByVal sourceKey As String, ByVal outdoor As OutdoorSetting) As Boolean
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoor.No, sourceKey)
        If source Is Nothing Then Return False

        ' These integrity checks report failure by throwing the error they return, so callers
        ' receive an exception rather than False.
        IntegrityChecker.CheckIndoorOfWiringSystem(outdoor, Parameter.Settings, 1, Nothing, Nothing, Nothing).Match( _
            Result.EmptyAction(Of Unit)(), _
            Sub(ex) Throw ex)

        ' Unlike CopyIndoor, this looks up the indoor setting by source.No.
        Dim indoor As IndoorSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(source.No)
        IntegrityChecker.CheckDxIFRAConnect(outdoor, {indoor}, Parameter.Settings, Parameter.Equipment).Match( _
            Result.EmptyAction(Of Unit)(), _
            Sub(ex) Throw ex)

        Dim outdoorDetail As New OutdoorDetails(outdoor, Parameter.Settings, Parameter.Equipment)
        Dim indoorDetail As IndoorDetails = source.DrawUnit
        ' Fresh-air copies ask the user (inquire True) before the rate would change. Hot-water
        ' copies pass once their connection check has run.
        Return _
            CanCopyFreshAir(indoorDetail, outdoorDetail, True) AndAlso _
            CanCopyHotWater(indoorDetail, outdoorDetail)
    End Function

    Private Function CanCopyFreshAir(ByVal sourceIndoor As IndoorDetails, ByVal outdoorDetail As OutdoorDetails, _
                                     ByVal inquire As Boolean) As Boolean
        ' Units that are not fresh-air pass straight away.
        If sourceIndoor.ModelType <> ModelTypes.FreshAir Then Return True

        IntegrityChecker.CheckFreshAirConnect(outdoorDetail, sourceIndoor.HeightDiff, sourceIndoor.HeightDiff, sourceIndoor.HorsePower, 1, sourceIndoor.HorsePower, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        ' A rate other than 100 must become 100 for a fresh-air unit. With inquire True the user
        ' can cancel with message 657. With inquire False the rate is set to 100 and shown at
        ' once.
        If outdoorDetail.MaxSelectionRate <> 100 Then
            If inquire Then
                If MessageManager.Show(657, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If
            Else
                outdoorDetail.MaxSelectionRate = 100
                _view.SetMaxSelectionRate(outdoorDetail.MaxSelectionRatePercent)
            End If
        End If

        Return True
    End Function

    Private Function CanCopyHotWater(ByVal sourceIndoor As IndoorDetails, ByVal detail As OutdoorDetails) As Boolean

        ' Returns True on every path that completes. Only a throwing check stops it.
        If sourceIndoor.ModelType <> ModelTypes.HotWater Then Return True

        IntegrityChecker.CheckHotWaterConnect(detail, sourceIndoor.HeightDiff, sourceIndoor.HeightDiff, sourceIndoor.HorsePower, 1, sourceIndoor.HorsePower, _
                                              Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

        Return True
    End Function

    ''' <summary>
    ''' Jointコピーチェック
    ''' </summary>
    ''' <param name="sourceKey">コピー元Key</param>
    ''' <param name="outdoorNo">外機ID</param>
    ''' <remarks></remarks>
    Public Function CheckCopyJoint(ByVal sourceKey As String, ByVal outdoorNo As Integer) As Boolean
        Dim source As DrawItemEntity = _designManager.GetDrawItem(outdoorNo, sourceKey)
        If source Is Nothing Then Return False

        ' The selected item's drawn unit is used as joint details, to find the indoor units below
        ' it.
        Dim detail As JointDetails = source.DrawUnit

        Dim mapRepository As New MapRepository(Parameter.Settings, Parameter.Equipment)
        Dim outdoor As OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)

        Dim indoorNos As New List(Of Integer)
        ' Every indoor unit below the joint is checked as it would be for a single copy. Units
        ' whose check returns False are left out of the capacity total. For example, if one
        ' fresh-air child's question is cancelled, only the other children are counted.
        For Each child In mapRepository.GetChildren(detail, True).Where(Function(u) u.UnitDataType = DataType.Indoor)
            If CheckCopyIndoor(child.DrawKey, outdoor) Then
                indoorNos.Add(child.No)
            End If
        Next

        ' The remaining units are checked together as one addition, so their combined capacity
        ' decides the result.
        Return CheckOutdoorCapacity(outdoorNo, indoorNos, True)
    End Function

    ''' <summary>
    ''' 手動でのユニットのキャパシティーの更新
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateCapacityAutoModel(ByVal outdoorNo As Integer)
        ' A new updater is made on each call. DrawUnit calls this after Create, so the model
        ' choice reflects the lengths in the current diagram.
        Dim updater As New CapacityUpdater(_parameter.Settings, _parameter.Equipment)
        updater.Update(outdoorNo)
    End Sub

End Class
