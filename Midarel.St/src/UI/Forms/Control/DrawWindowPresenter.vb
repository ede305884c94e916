' Mediates between a drawing window, reached through IDrawWindow, and the piping design held by
' DesignManager, one outdoor unit at a time as chosen by outdoorNo. User actions change
' DesignManager and the settings in Parameter, then lead into DrawUnit. These actions are editing
' the selected item, dropping, moving, inserting or copying parts. DrawUnit rebuilds positions,
' refreshes the auto-computed model, runs the piping rule check and redraws through Graphics. Most
' structural changes go through a HeaderConnectingChecker built from three delegates: one that
' makes the change, one that redraws and returns True, and one that calls Rebuild and returns
' False; the result of its Check is returned. Draw items are addressed by string keys whose first
' letter is tested against D, I, J and F.
Imports System.Windows.Forms
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Graphics

Namespace UI.Forms.Control
    Public Class DrawWindowPresenter
#Region "INTERFACE Control"
        ''' <summary>
        ''' The view given to the constructor; dialogs, sheet updates, totals and graphic resizing
        ''' all go through it.
        ''' </summary>
        Private _view As IDrawWindow

        Public Property Parameter As Parameter
        Public Property Graphics As UnitGraphics
        ''' <summary>
        ''' Holds the draw object of each outdoor unit, looked up by outdoorNo, and the items inside
        ''' it, found by key or by column and row.
        ''' </summary>
        Public Property DesignManager As DesignManager
        Public Property PipeController As Controller.PipeController
        ''' <summary>
        ''' Shows messages by number; several methods here use a nonzero piping check result
        ''' directly as such a number.
        ''' </summary>
        Public Property MessageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Public Property UnitDesignDraw As Design.DesignDraw
        ''' <summary>
        ''' When True, DrawUnit removes an existing draw object before creating it again; when
        ''' False, Create is called without removing it first.
        ''' </summary>
        Public Property AlwaysReset As Boolean
#End Region

        ''' <summary>
        ''' Stores only the view; Parameter, Graphics, DesignManager, PipeController, MessageManager
        ''' and UnitDesignDraw stay Nothing until the caller sets them, and every method below
        ''' dereferences some of them.
        ''' </summary>
        Sub New(ByVal view As IDrawWindow)
            _view = view
        End Sub

#Region "Rebuild/DrawUnit"
        ''' <summary>
        ''' 编辑(重新配置) 根据情况保留零部件
        ''' </summary>
        ''' <param name="outdoorNo"></param>
        ''' <remarks></remarks>
        Public Sub Rebuild(ByVal outdoorNo As Integer)
            ' isFill is True only when this outdoor unit has no draw object yet, so Create gets
            ' True on a first build and False when an existing object is rebuilt.
            Rebuild(outdoorNo, DesignManager.GetDrawObject(outdoorNo) Is Nothing)
        End Sub

        ''' <summary>
        ''' 编辑(重新配置) 根据情况保留零部件
        ''' </summary>
        ''' <param name="outdoorNo"></param>
        ''' <remarks></remarks>
        Private Sub Rebuild(ByVal outdoorNo As Integer, ByVal isFill As Boolean)
            ' Unlike DrawUnit, always drops the current draw object regardless of AlwaysReset, and
            ' runs neither the rule check nor the redraw.
            If DesignManager.GetDrawObject(outdoorNo) IsNot Nothing Then
                DesignManager.Remove(outdoorNo)
            End If

            DesignManager.Create(outdoorNo, isFill)
            DesignManager.RebuildPosition(outdoorNo)
        End Sub

        Public Sub DrawUnit(ByVal outdoorNo As Integer)
            ' Same isFill rule as Rebuild: True only when the unit has no draw object yet.
            DrawUnit(outdoorNo, DesignManager.GetDrawObject(outdoorNo) Is Nothing)
        End Sub

        ''' <summary>
        ''' Shared redraw path for edits and drops: build, position, refresh the auto model, check
        ''' piping rules, draw, resize. The drop and copy paths pass isFill False explicitly instead
        ''' of deriving it.
        ''' </summary>
        Public Sub DrawUnit(ByVal outdoorNo As Integer, ByVal isFill As Boolean)
            If AlwaysReset AndAlso DesignManager.GetDrawObject(outdoorNo) IsNot Nothing Then
                DesignManager.Remove(outdoorNo)
            End If

            DesignManager.Create(outdoorNo, isFill)
            DesignManager.RebuildPosition(outdoorNo)

            '► 更新自动计算的机型全称(和end no)
            UpdateCapacityAutoModel(outdoorNo)

            '配管规则检查
            Dim DrawObject = DesignManager.GetDrawObject(outdoorNo)
            ' A nonzero ErrorID is shown as a message, but drawing continues afterwards, so a rule
            ' violation never stops the redraw.
            Dim ErrorID = PipeController.CheckInfo(DrawObject, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
            If ErrorID <> 0 Then
                MessageManager.Show(ErrorID, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If

            Graphics.DrawPipingObject(DesignManager.GetDrawObject(outdoorNo))
            _view.ResizeGraphic()
        End Sub

#End Region

#Region "Edit Operation"
        ''' <summary>
        ''' Edits the pipe lengths of the joint selected in UnitDesignDraw. Returns False with no
        ''' dialog when nothing is selected, when the key is unknown for this outdoor unit, or when
        ''' the item has no parent.
        ''' </summary>
        Public Function EditJoint(ByVal outdoorNo As Integer) As Boolean
            Dim Key = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            If Key = Nothing Then
                Return False
            End If

            Dim Item = DesignManager.GetDrawItem(outdoorNo, Key)
            If Item Is Nothing Then
                Return False
            End If

            If Item.Parent Is Nothing Then
                Return False
            End If

            Return EditJoint(outdoorNo, Item)
        End Function

        Private Function EditJoint(ByVal outdoorNo As Integer, ByVal item As DrawItemEntity) As Boolean
            ' Joint settings are looked up by the draw item's No, so item.No must be a joint
            ' number here.
            Dim JointSetting = Parameter.Settings.JointSettings.GetJointSetting(item.No)

            ' The first delegate shows the pipe length dialog for the parent's type, and only an
            ' OK answer counts as success. The second copies the setting's lengths onto the item,
            ' shows its status and redraws. The third rebuilds the drawing and returns False.
            Return New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function() _view.ChangePipeLength(item.Parent.Type, JointSetting.Name, JointSetting.ActualPipeLength, JointSetting.EquivalentPipeLength) = Windows.Forms.DialogResult.OK, _
            Function()
                ' Copies the joint setting's lengths onto the draw item before the redraw, so the
                ' diagram carries the setting's values.
                item.ActualPipeLength = JointSetting.ActualPipeLength
                item.EquivalentPipeLength = JointSetting.EquivalentPipeLength
                _view.ShowChangeStatus(item)
                DrawUnit(outdoorNo)
                _view.ResizeGraphic()
                Return True
            End Function, _
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).Check()
        End Function

        Public Function EditIndoor(ByVal outdoorNo As Integer) As Boolean
            Dim Key = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            If Key Is Nothing Then Return False
            Dim Item = DesignManager.GetDrawItem(outdoorNo, Key)
            If Item Is Nothing Then Return False

            Dim IndoorNo = Integer.Parse(Key.Replace("I", String.Empty))
            _view.ShowEditIndoorDialog(IndoorNo, outdoorNo)
            Return True
        End Function

        ''' <summary>
        ''' Opens the outdoor dialog only when the selection is a known item of this outdoor unit;
        ''' the key is not otherwise used.
        ''' </summary>
        Public Function EditOutdoor(ByVal outdoorNo As Integer) As Boolean
            Dim Key = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            If Key = Nothing Then Return False
            Dim Item = DesignManager.GetDrawItem(outdoorNo, Key)
            If Item Is Nothing Then Return False

            _view.ShowEditOutdoorDialog(outdoorNo)
            Return True
        End Function

        ''' <summary>
        ''' Same selection checks as EditJoint, but the values are edited through the fresh-air unit
        ''' dialog; any answer other than OK leaves the draw item unchanged and returns False.
        ''' </summary>
        Public Function EditFSUnit(ByVal outdoorNo As Integer) As Boolean
            Dim Key = UnitDesignDraw.ObjectGetCurrentTag("KEY")
            If Key = Nothing Then
                Return False
            End If

            Dim Item = DesignManager.GetDrawItem(outdoorNo, Key)
            If Item Is Nothing Then
                Return False
            End If

            Dim FSUnitSetting = Parameter.Settings.FSUnitSettings.GetFSUnitSetting(Item.No)
            If _view.ChangeFSUnit(FSUnitSetting.ActualPipeLength, FSUnitSetting.EquivalentPipeLength, FSUnitSetting.HeightDiff) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If

            ' Only the two pipe lengths are copied onto the draw item; HeightDiff stays on the
            ' setting.
            Item.ActualPipeLength = FSUnitSetting.ActualPipeLength
            Item.EquivalentPipeLength = FSUnitSetting.EquivalentPipeLength

            ' Redraws directly, not through a HeaderConnectingChecker.
            DrawUnit(outdoorNo)
            _view.ResizeGraphic()
            Return True
        End Function

#End Region

#Region "DragDrop Operation"
        ''' <summary>
        ''' 零件DragDrop
        ''' </summary>
        ''' <param name="destinationKey">拖放目标的KEY</param>
        ''' <param name="drop">新零部件的类型(JointType,Diameter,DrawItemNo)</param>
        ''' <returns></returns>
        Public Function DropJoint(ByVal destinationKey As String, ByVal drop As String(), ByVal outdoorNo As Integer, ByVal pipeCheck As Boolean) As Boolean
            ' F keys never take a joint. Any key not starting with D first asks message 800, and a
            ' No answer cancels; D keys proceed without a question.
            If destinationKey.StartsWith("F") Then
                Return False
            End If
            If Not destinationKey.StartsWith("D") Then
                If MessageManager.Show(800, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return False
                End If
            End If

            ' Fetched before the change so that its Column and Row can find the resulting item
            ' afterwards.
            Dim DestinationItem = DesignManager.GetDrawItem(outdoorNo, destinationKey)
            Return New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                Dim Result As Boolean
                If destinationKey.StartsWith("I") Then
                    Result = DesignManager.InsertItem(outdoorNo, destinationKey, Integer.Parse(drop(0)), Integer.Parse(drop(1)))
                Else
                    Result = DesignManager.ConvertTo(Integer.Parse(drop(0)), outdoorNo, destinationKey, Integer.Parse(drop(1)))
                End If

                ' A failed placement shows message 801 and makes the delegate return False.
                If Not Result Then
                    MessageManager.Show(801, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return False
                End If
                Return True
            End Function, _
            Function()
                ' With pipeCheck True the rule check runs here after RebuildPosition, and again
                ' inside DrawUnit.
                DesignManager.RebuildPosition(outdoorNo)
                If pipeCheck Then
                    Dim ErrorID = PipeController.CheckInfo(DesignManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
                    If ErrorID <> 0 Then
                        MessageManager.Show(ErrorID, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If

                DrawUnit(outdoorNo, False)
                _view.ResizeGraphic()

                If pipeCheck Then
                    ' Finds the item by the destination's stored Column and Row rather than by
                    ' key. It then opens the joint length dialog unless the item has no parent or
                    ' its parent is the outdoor unit.
                    Dim Item = DesignManager.GetDrawItem(outdoorNo, DestinationItem.Column, DestinationItem.Row)

                    If Item.Parent IsNot Nothing AndAlso Item.Parent.Type <> DataType.Outdoor Then
                        EditJoint(outdoorNo, Item)
                    End If
                End If

                Return True
            End Function,
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).Check()
        End Function

        ''' <summary>
        ''' 新风DragDrop
        ''' </summary>
        ''' <param name="destinationKey"></param>
        ''' <param name="drop"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DropFSUnit(ByVal destinationKey As String, ByVal drop As String(), ByVal outdoorNo As Integer, ByVal pipeCheck As Boolean) As Boolean
            If destinationKey.StartsWith("J") Then
                Return False
            End If
            If destinationKey.StartsWith("I") Then
                Return False
            End If

            Dim Uppper = DesignManager.GetUpperDrawItem(outdoorNo, destinationKey, DataType.FSUnit)
            If Uppper IsNot Nothing Then
                Return False
            End If

            ' Same D-key confirmation rule as DropJoint.
            If Not destinationKey.StartsWith("D") Then
                If MessageManager.Show(800, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return False
                End If
            End If


            ' Here the first delegate also rebuilds positions, and the second redraws with isFill
            ' False and returns True.
            Dim CheckResult = New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                Dim Result = DesignManager.ConvertTo(Integer.Parse(drop(0)), outdoorNo, destinationKey, Integer.Parse(drop(1)))
                If Not Result Then
                    Return Result
                End If

                DesignManager.RebuildPosition(outdoorNo)
                Return True
            End Function, _
            Function()
                DrawUnit(outdoorNo, False)
                _view.ResizeGraphic()
                Return True
            End Function, _
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).Check()

            ' Runs after Check whatever it returned, so the rule check also follows a refused
            ' drop.
            If pipeCheck Then
                Dim ErrorID = PipeController.CheckInfo(DesignManager.GetDrawObject(outdoorNo), Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)
                If ErrorID <> 0 Then
                    MessageManager.Show(ErrorID, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            End If

            Return CheckResult
        End Function

        ''' <summary>
        ''' 向队列插入元素
        ''' </summary>
        ''' <param name="target"></param>
        ''' <param name="branch"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function InsertJoint(ByVal target As String, ByVal branch As Integer, ByVal outdoorNo As Integer) As Boolean
            ' The target key must resolve to an item; branch is passed as the last InsertItem
            ' argument, with DataType.Joint as the type.
            Dim Item = DesignManager.GetDrawItem(outdoorNo, target)
            If Item Is Nothing Then
                Return False
            End If

            Return New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function() DesignManager.InsertItem(outdoorNo, target, DataType.Joint, branch), _
            Function()
                DrawUnit(outdoorNo, False)
                Return True
            End Function, _
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).Check()
        End Function

        ''' <summary>
        ''' 在队列中对象移动
        ''' </summary>
        ''' <param name="sourceKey"></param>
        ''' <param name="destinationKey">必定为D开头的缩短后的key</param>
        ''' <param name="outdoorNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function MoveObject(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
            ' Only D keys are valid destinations, and a source item that reports containing the
            ' destination key is refused.
            If Not DestinationKey.StartsWith("D") Then
                Return false
            End if

            Dim Item = DesignManager.GetDrawItem(outdoorNo, SourceKey)
            If Item Is Nothing Then
                Return False
            End If
            If Item.Contains(DestinationKey) Then
                Return False
            End If

            Return new Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' The first delegate returns True whatever SwapItem does.
                DesignManager.SwapItem(outdoorNo, sourceKey, destinationKey)
                Return True
            End Function, _
            Function()
                DrawUnit(OutdoorNo, false)
                Return True
            End Function, _
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function _
            ).Check()
        End Function

        ''' <summary>
        ''' 室内DragDrop
        ''' </summary>
        ''' <param name="sourceKey"></param>
        ''' <param name="destinationKey"></param>
        ''' <param name="outdoorNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CopyIndoor(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
            ' Copies an indoor unit onto a D key. The copy is a clone of the source setting with a
            ' new ModelID from GetNewUnitNo and an incremented UnitName. All placement and
            ' grouping fields are zeroed or emptied, so the copy starts unconnected.
            If Not destinationKey.StartsWith("D") Then
                Return False
            End If

            Dim SourceItem = DesignManager.GetDrawItem(outdoorNo, sourceKey)
            If SourceItem Is Nothing Then
                Return False
            End If

            Dim SourceSetting = Parameter.Settings.ZoneSetting.GetIndoorSetting(SourceItem.DrawUnit.No)
            Dim NewUnit = CType(SourceSetting.Clone(), IndoorSetting)
            NewUnit.ModelID = Parameter.Settings.ZoneSetting.GetNewUnitNo()
            NewUnit.UnitName = VALRIVIA.Framework.Util.StringUtils.IncrementString(SourceSetting.UnitName)
            NewUnit.OutdoorUnitNo = 0
            NewUnit.GroupType = 0
            NewUnit.ParentID = 0
            NewUnit.DrawKey = String.Empty
            NewUnit.DrawParentKey = String.Empty
            NewUnit.DrawOutdoorUnitNo = 0
            NewUnit.Row = 0
            NewUnit.Column = 0
            NewUnit.ChildIndex = 0
            ' The clone is added to ZoneSetting before any capacity check; the private overload
            ' then connects it to the outdoor unit given by outdoorNo.
            Parameter.Settings.ZoneSetting.Add(NewUnit)

            Dim Outdoor = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
            Return CopyIndoor(destinationKey, Outdoor, NewUnit)
        End Function

        ''' <summary>
        ''' Returns the HeaderConnectingChecker result, or False when the capacity check refuses the
        ''' new unit. The Finally makes EndSheetUpdate run even when a check throws, so every
        ''' BeginSheetUpdate is paired with EndSheetUpdate.
        ''' </summary>
        Private Function CopyIndoor(ByVal destinationKey As String, ByVal OutdoorSetting As OutdoorSetting, _
                                    ByVal NewUnit As IndoorSetting) As Boolean
            Try
                _view.BeginSheetUpdate()

                Dim OutdoorDetails = New OutdoorDetails(OutdoorSetting, Parameter.Settings, Parameter.Equipment)
                '判断'

                Dim oldTotal As Double = 0
                Dim oldDi As Integer = 0
                _view.GetTotal(oldTotal, oldDi)
                ' Saves the current rate so it can be restored after a forced change. Example: a
                ' rate of 130 is forced to 100 when fresh-air units exist; if the copy then yields
                ' False, 130 is written back, and on True the 100 stays.
                Dim maxMaxSelectionRate = OutdoorSetting.MaxSelectionRate()
                Dim addFsAbilityTotal As Double = 0
                Dim addFsAbilityCoolingTotal As Double = 0
                Dim addFsAbilityHeatingTotal As Double = 0
                Dim addFsCount As Integer = 0
                _view.GetFreshAirTotal(addFsAbilityTotal, addFsAbilityCoolingTotal, addFsAbilityHeatingTotal, addFsCount)
                ' Fresh-air totals from the view trigger the fresh-air connection check. Any rate
                ' other than 100 is then set to 100 and pushed to the view.
                If addFsCount > 0 Then
                    Calculater.IntegrityChecker.CheckFreshAirConnect(OutdoorDetails, addFsAbilityTotal, addFsAbilityCoolingTotal, addFsAbilityHeatingTotal, addFsCount, oldTotal, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

                    If OutdoorSetting.MaxSelectionRate <> 100 Then
                        OutdoorSetting.MaxSelectionRate = 100
                        _view.SetMaxSelectionRate(OutdoorDetails.MaxSelectionRatePercent)
                    End If
                End If

                Dim HasError = False
                ' The capacity check may show message 605, 610 or 609; a refusal skips the
                ' connection and leaves HasError False.
                If CheckOutdoorCapacity(OutdoorSetting.No, {newUnit.ModelID}, True) Then
                    HasError = New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
                        Function()
                            ' ConnectIndoor runs before ConvertTo places the unit on the
                            ' destination key, and the ConvertTo result becomes the delegate's
                            ' result.
                            OutdoorDetails.ConnectIndoor(NewUnit)
                            Return DesignManager.ConvertTo(DataType.Indoor, OutdoorSetting.No, DestinationKey, NewUnit.ModelID)
                        End Function, _
                        Function()
                            _view.AddIndoorData(NewUnit)
                            DrawUnit(OutdoorSetting.No, False)
                            Return True
                        End Function, _
                        Function()
                            Rebuild(OutdoorSetting.No)
                            Return False
                        End Function _
                    ).Check()
                End If
                If Not HasError AndAlso maxMaxSelectionRate <> OutdoorSetting.MaxSelectionRate Then
                    OutdoorSetting.MaxSelectionRate = maxMaxSelectionRate
                    _view.SetMaxSelectionRate(OutdoorDetails.MaxSelectionRatePercent)
                End If
                ' AfterCopy runs on every path that reaches it, whether the copy succeeded or not.
                _view.AfterCopy(OutdoorDetails)
                Return HasError
            Finally
                _view.EndSheetUpdate()
            End Try
        End Function
        ''' <summary>
        ''' 分歧管DragDrop
        ''' </summary>
        ''' <param name="sourceKey"></param>
        ''' <param name="destinationKey"></param>
        ''' <param name="outdoorNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CopyJoint(ByVal sourceKey As String, ByVal destinationKey As String, ByVal outdoorNo As Integer) As Boolean
            ' The destination must be a D key, and both keys must resolve to items of this outdoor
            ' unit.
            If Not destinationKey.StartsWith("D") Then
                Return False
            End If

            Dim SourceItem = DesignManager.GetDrawItem(outdoorNo, sourceKey)
            If SourceItem Is Nothing Then
                Return False
            End If

            Dim DestinationItem = DesignManager.GetDrawItem(outdoorNo, destinationKey)
            If DestinationItem Is Nothing Then
                Return False
            End If

            Dim Result = New Calculater.HeaderConnectingChecker(Parameter.Settings, Parameter.Equipment, _
            Function()
                ' Copy receives the offset from source to destination; for example, a source at
                ' column 2 row 3 and a destination at column 5 row 3 give 3 and 0. Its return
                ' value is used as the new joint's number.
                Dim Copied = DesignManager.Copy(outdoorNo, sourceKey, destinationKey, _
                                                           (DestinationItem.Column - SourceItem.Column), _
                                                           (DestinationItem.Row - SourceItem.Row))
                Dim NewJoint = Parameter.Settings.JointSettings.GetJointSetting(Copied)
                Dim DrawObject = DesignManager.GetDrawObject(outdoorNo)
                ' The copied joint's own draw item is removed by its DrawKey, and ConvertTo then
                ' places that joint on the destination key.
                DrawObject.RemoveItem(NewJoint.DrawKey)

                Return DesignManager.ConvertTo(DataType.Joint, outdoorNo, destinationKey, Copied, False, True)
            End Function, _
            Function()
                DrawUnit(outdoorNo, False)
                Return True
            End Function, _
            Function()
                Rebuild(outdoorNo)
                Return False
            End Function).Check()

            ' Message 803 is shown for any False result of Check.
            If Not Result Then
                MessageManager.Show(803, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If

            Return Result
        End Function

        ''' <summary>
        ''' 检查室外容量
        ''' </summary>
        ''' <param name="unitNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckOutdoorCapacity(ByVal unitNo As Integer, ByVal indoorNo As Integer, ByVal isAdd As Boolean) As Boolean
            ' Wraps the single indoor number in an array for the main overload.
            Return CheckOutdoorCapacity(unitNo, {indoorNo}, isAdd)
        End Function

        ''' <summary>
        ''' Returns False when the outdoor setting is missing, on ExceedCapacity (message 605) or on
        ''' TooMany (message 610). Otherwise the divided capacity is checked; if that fails, message
        ''' 609 asks, and only Yes lets the check pass.
        ''' </summary>
        Public Function CheckOutdoorCapacity(ByVal unitNo As Integer, ByVal indoorNo As IEnumerable(Of Integer), ByVal isAdd As Boolean) As Boolean
            Dim OutdoorSetting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(UnitNo)
            If OutdoorSetting Is Nothing Then
                Return False
            End If

            Dim OutdoorDetails = New OutdoorDetails(OutdoorSetting, Parameter.Settings, Parameter.Equipment)
            ' isAdd goes to both UpdateSelectedCapacity and CheckDivideCapacity;
            ' CheckDivideCapacity is evaluated only when the status is neither ExceedCapacity nor
            ' TooMany.
            Dim Status = OutdoorDetails.UpdateSelectedCapacity(indoorNo, isAdd)
            If Status = ConnectingResult.ExceedCapacity Then
                MessageManager.Show(605, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return False
            ElseIf Status = ConnectingResult.TooMany Then
                MessageManager.Show(610, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return False
            ElseIf OutdoorDetails.CheckDivideCapacity(indoorNo, isAdd) = False Then
                If MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' 检查是否可连接室内
        ''' </summary>
        ''' <param name="outdoor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckCopyIndoor(ByVal outdoor As OutdoorSetting) As Boolean
            ' Pre-check before copying an indoor unit: runs the wiring-system check with 0 and the
            ' count read from the view, then the fresh-air check.
            Dim OutdoorDetails = New OutdoorDetails(outdoor, Parameter.Settings, Parameter.Equipment)

            'A.3.冷媒配管与室外机容量的同时连接台数的整合性Check
            'A.5.新风与多同时的整合性Check
            Dim oldTotal As Double = 0
            Dim oldDi As Integer = 0
            _view.GetTotal(oldTotal, oldDi)
            Calculater.IntegrityChecker.CheckWiringSystem(OutdoorDetails, Parameter.Settings, 0, oldDi)

            Dim addFsAbilityTotal As Double = 0
            Dim addFsAbilityCoolingTotal As Double = 0
            Dim addFsAbilityHeatingTotal As Double = 0
            Dim addFsCount As Integer = 0
            _view.GetFreshAirTotal(addFsAbilityTotal, addFsAbilityCoolingTotal, addFsAbilityHeatingTotal, addFsCount)
            ' When fresh-air units exist and the rate is not 100, the user must confirm message
            ' 657 with OK, because CopyIndoor forces the rate to 100 in that case.
            If addFsCount > 0 Then
                Calculater.IntegrityChecker.CheckFreshAirConnect(OutdoorDetails, addFsAbilityTotal, addFsAbilityCoolingTotal, addFsAbilityHeatingTotal, addFsCount, oldTotal, Parameter.Settings.OptionSetting.Specify.PipingRuleCheck)

                If outdoor.MaxSelectionRate <> 100 Then
                    Dim Result = MessageManager.Show(657, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If Result <> DialogResult.OK Then
                        Return False
                    End If
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' 检查是否可复制分歧管(连带室内能连接上)
        ''' </summary>
        ''' <param name="outdoorNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckCopyJoint(ByVal sourceKey As String, ByVal outdoorNo As Integer) As Boolean
            ' Checks whether a joint's indoor units would still fit if copied; the source's
            ' DrawUnit is cast to JointDetails, so a non-joint source makes CType throw.
            Dim SourceItem = DesignManager.GetDrawItem(outdoorNo, sourceKey)
            If SourceItem Is Nothing Then
                Return False
            End If

            Dim Detail = CType(SourceItem.DrawUnit, JointDetails)
            Dim MapController = New Controller.MapController(Parameter.Settings, Parameter.Equipment)

            Dim IndoorNo As New List(Of Integer)
            ' Children from GetChildren are filtered to Indoor units, and their numbers are
            ' checked together as additions to the outdoor unit.
            For Each Unit As IUnit In MapController.GetChildren(Detail, True)
                If Unit.UnitDataType = DataType.Indoor Then
                    IndoorNo.Add(Unit.No)
                End If
            Next
            Return CheckOutdoorCapacity(outdoorNo, IndoorNo, True)
        End Function
#End Region


#Region "自动计算机型更新"
        Private Sub UpdateCapacityAutoModel(ByVal outdoorNo As Integer)
            ' _parameter is the backing field of the Parameter auto-property, since VB names it
            ' _Parameter and ignores case; a new CapacityUpdater is built on each call.
            Dim Updater = New Controller.CapacityUpdater(_parameter.Settings, _parameter.Equipment)
            Updater.Update(outdoorNo)
        End Sub
#End Region
    End Class
End Namespace
