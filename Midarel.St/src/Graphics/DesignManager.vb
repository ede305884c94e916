' Keeps one drawing lineage per outdoor-unit number in a dictionary and edits those trees while
' keeping the matching setting records in the shared Settings object in step. Create hands
' construction to a DesignInitializer that fills the shared dictionary. The public edit operations
' (ConvertTo, InsertItem, DeleteDrawItem, SwapItem, Reparent, Copy, Offset) look up a lineage by
' outdoor number, change its DrawItemEntity nodes and the settings collections, and several then
' call RebuildPosition and RebuildLayer on that lineage. Dummy items fill unused branch slots:
' AddDummy tops a parent up to its branch count, and removal, insertion and branch changes rely on
' it. Copy walks a subtree parent first and uses a table of source draw keys to new units, so that
' each copied child lands under its copied parent.
Option Strict On
Option Explicit On

Imports VALRIVIA.Framework.Util
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Graphics
Public Class DesignManager

#Region " Property "
#Region " Field "
    ''' <summary>
    ''' Single-letter prefixes that Prefix maps each DataType to; GetHashTableKey joins one to a
    ''' unit number, so joint 12 gets the key "J12". The letters differ, so units of different types
    ''' that share a number still get different keys.
    ''' </summary>
    Private Const OutdoorPrefix As String = "O"
    Private Const IndoorPrefix As String = "I"
    Private Const JointPrefix As String = "J"
    Private Const DummyPrefix As String = "D"
    Private Const FSUnitPrefix As String = "F"

    ''' <summary>
    ''' Lineages keyed by outdoor-unit number. Most public methods index this directly, so an
    ''' unknown number raises KeyNotFoundException; GetDrawObject returns Nothing instead.
    ''' </summary>
    Private _drawObject As Dictionary(Of Integer, DrawLineageEntity)
    Private _settings As Midarel.Entity.Settings
    Private _equipment As Midarel.Entity.EquipmentEntity
#End Region
#Region " Property "

    ''' <summary>
    ''' When True, removing an indoor item also disconnects it from the lineage's outdoor unit and
    ''' deletes its setting from ZoneSetting; when False, only the draw item goes away.
    ''' </summary>
    Public Property AllowDeleteIndoor As Boolean = False

#End Region
#End Region


    ''' <summary>
    ''' Every Details object this class builds receives these same settings and equipment
    ''' references, so edits made through them land in the shared settings. The dictionary starts
    ''' empty until Create or Copy adds lineages.
    ''' </summary>
    Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity)
        _settings = settings
        _equipment = equipment
        _drawObject = New Dictionary(Of Integer, DrawLineageEntity)
    End Sub

    ''' <summary>
    ''' Builds the lineage with isFill set to True.
    ''' </summary>
    Public Overloads Sub Create(ByVal no As Integer)
        Create(no, True)
    End Sub

    Public Overloads Sub Create(ByVal no As Integer, ByVal isFill As Boolean)

        ' A new initializer is made per call but is handed this manager and the same dictionary,
        ' so the lineage it builds is the one the other methods later edit.
        Dim Initializer As New DesignInitializer(Me, _drawObject, _settings, _equipment)
        Initializer.Initialize(no, isFill)

    End Sub

    ''' <summary>
    ''' Adds dummy children until parent has branch children. The For bound is evaluated once, so
    ''' the count is branch minus the children present at entry: branch 3 with 1 child adds 2
    ''' dummies, and branch 2 with 2 or more children adds none.
    ''' </summary>
    Public Sub AddDummy(ByVal drawObject As DrawLineageEntity, ByVal branch As Integer, ByVal parent As DrawItemEntity)

        For i As Integer = 0 To branch - parent.ChildrenCount - 1
            Dim dummy As New Midarel.Entity.DummyEntity
            ' The dummy record gets a fresh number and is registered in DummyCollection before its
            ' draw item is built, so the record and the item share that number.
            dummy.No = _settings.DummyCollection.GetNewUnitNo
            _settings.DummyCollection.Add(dummy)
            Dim item As New DrawItemEntity(New Midarel.St.Entity.DummyDetails(dummy, _settings, _equipment), drawObject.No)
            item.Parent = parent
            ' A free slot reported by the parent is reused first; otherwise the dummy is appended
            ' after the existing children.
            item.Index = If(parent.IsAvailableChildIndex, parent.AvailableChildIndex, parent.ChildrenCount)
            item.Column = parent.Column + 1
            ' For a two-branch joint or a one-branch FSUnit, index 0 sits on the parent's own row;
            ' every other parent starts its children one row lower. With the parent on row 4, a
            ' two-branch joint puts index 0 on row 4 and index 1 on row 5, while a three-branch
            ' joint puts index 0 on row 5.
            If (parent.Type = DataType.Joint AndAlso parent.MaxChildrenCount = 2) OrElse
                (parent.Type = DataType.FSUnit AndAlso parent.MaxChildrenCount = 1) Then
                item.Row = parent.Row + item.Index
            Else
                item.Row = parent.Row + item.Index + 1
            End If
            item.Key = DrawLineageEntity.GetHashTableKey(DataType.Dummy, dummy.No)
            drawObject.AddDrawItem(item)
        Next

    End Sub

    ''' <summary>
    ''' Creates the new setting and removes the old one by default.
    ''' </summary>
    Public Overloads Function ConvertTo(ByVal after As ConvertInfo, ByVal outdoorNo As Integer, ByVal key As String) As Boolean
        Return ConvertTo(after, _drawObject(outdoorNo), key, True, True)
    End Function

    ''' <summary>
    ''' Lets the caller reuse an existing setting (isCreate False) or keep the old one (isRemove
    ''' False).
    ''' </summary>
    Public Overloads Function ConvertTo(ByVal after As ConvertInfo, ByVal outdoorNo As Integer, ByVal key As String, ByVal isCreate As Boolean, ByVal isRemove As Boolean) As Boolean
        Return ConvertTo(after, _drawObject(outdoorNo), key, isCreate, isRemove)
    End Function

    ''' <summary>
    ''' Returns False when the target unit is already drawn in this lineage, or when a joint or
    ''' FSUnit target meets an item of any type other than itself or a dummy. Indoor and dummy
    ''' targets accept any item type. An outdoor target matches no case and returns True without
    ''' changing anything.
    ''' </summary>
    Private Overloads Function ConvertTo(ByVal after As ConvertInfo, ByVal drawObject As DrawLineageEntity, ByVal key As String, ByVal isCreate As Boolean, ByVal isRemove As Boolean) As Boolean
        If drawObject.IsDrawnItem(after.Type, after.Info) Then Return False

        Dim item As DrawItemEntity = drawObject.Item(key)

        Select Case after.Type

            Case DataType.Joint

                Select Case item.Type

                    ' Same type on both sides: only the branch count changes, and after.Info is
                    ' read as the new branch count.
                    Case DataType.Joint
                        ChangeBranchToBranch(drawObject, after.Info, after.HasLongPipe, item)

                    ' The unit is swapped first so that the name below is built from the new
                    ' joint's number and from the branch count ChangeDummyToJoint has just set.
                    Case DataType.Dummy
                        ChangeDrawItem(drawObject, item, after, isCreate, isRemove)
                        ChangeDummyToJoint(drawObject, after.Info, item, isCreate)
                        item.DrawUnit.Name = JointNaming.NewName(item.No, item.MaxChildrenCount)

                    Case Else
                        Return False

                End Select

            Case DataType.FSUnit

                Select Case item.Type

                    Case DataType.FSUnit
                        ChangeBranchToBranch(drawObject, after.Info, after.HasLongPipe, item)

                    Case DataType.Dummy
                        ChangeDrawItem(drawObject, item, after, isCreate, isRemove)
                        ' With isCreate, after.Info is the branch count of the new unit.
                        ' Otherwise it is the number of an existing setting, whose Branch and
                        ' long-pipe flag ChangeDrawItem has already applied, as for a joint.
                        If isCreate AndAlso Not ChangeDummyToFSUnit(drawObject, after.Info, after.HasLongPipe, item) Then
                            Return False
                        End If
                        item.DrawUnit.Name = FSUnitNaming.NewName(item.No, item.MaxChildrenCount)

                    Case Else
                        Return False

                End Select

            ' Passing 0 as the new branch count deletes every child, because each child's Index is
            ' at least 0, so the item is a leaf before it becomes an indoor unit or a dummy.
            Case DataType.Indoor, DataType.Dummy

                If drawObject.IsDrawnItem(after.Type, after.Info) Then Return False

                ' The children are removed without refilling with dummies, since the branch count
                ' becomes 0.
                ChangeBranchToBranch(drawObject, 0, False, item)
                ChangeDrawItem(drawObject, item, after, isCreate, isRemove)

        End Select

        Return True
    End Function

    Private Overloads Sub ChangeDrawItem(ByVal drawObject As DrawLineageEntity, ByVal item As DrawItemEntity, ByVal unitInfo As ConvertInfo)
        ChangeDrawItem(drawObject, item, unitInfo, True, True)
    End Sub

    ''' <summary>
    ''' Replaces the unit behind an existing draw item while keeping its place in the tree. With
    ''' isCreate the new joint, FSUnit or dummy setting gets a fresh number and unitInfo.Info is
    ''' ignored; without it Info is the number of an existing setting. Indoor and outdoor targets
    ''' always use Info as an existing number.
    ''' </summary>
    Private Overloads Sub ChangeDrawItem(ByVal drawObject As DrawLineageEntity, ByVal item As DrawItemEntity, ByVal unitInfo As ConvertInfo, ByVal isCreate As Boolean, ByVal isRemove As Boolean)
        ' Read before SetUnit replaces the unit, so the entry stored under the item's old key can
        ' still be removed afterwards.
        Dim hashKey As String = item.Key

        ' Deletes the old unit's setting by number; indoor and outdoor items have no case here, so
        ' their settings stay in place.
        If isRemove Then
            Select Case item.Type
                Case DataType.Joint
                    _settings.JointSettings.RemoveNo(item.No)

                Case DataType.FSUnit
                    _settings.FSUnitSettings.RemoveNo(item.No)

                Case DataType.Dummy
                    _settings.DummyCollection.RemoveNo(item.No)

            End Select
        End If

        Dim unit As Midarel.St.Entity.IUnit = Nothing
        ' The branch count is kept from the item unless an existing joint or FSUnit setting is
        ' reused, in which case that setting's Branch wins.
        Dim branch As Integer = item.MaxChildrenCount
        Dim unitNo As Integer = 0

        Select Case unitInfo.Type

            Case DataType.Indoor
                unitNo = unitInfo.Info
                unit = New Midarel.St.Entity.IndoorDetails(_settings.ZoneSetting.GetIndoorSetting(unitInfo.Info), _settings, _equipment)

            Case DataType.Outdoor
                unitNo = unitInfo.Info
                unit = New Midarel.St.Entity.OutdoorDetails(_settings.OutdoorSettings.GetOutdoorSetting(unitInfo.Info), _settings, _equipment)

            Case DataType.Joint
                Dim jointSetting As Midarel.Entity.JointSetting = Nothing
                If isCreate Then
                    unitNo = _settings.JointSettings.GetNewUnitNo
                    jointSetting = New Midarel.Entity.JointSetting With {.No = unitNo}
                    _settings.JointSettings.Add(jointSetting)
                Else
                    unitNo = unitInfo.Info
                    jointSetting = _settings.JointSettings.GetJointSetting(unitInfo.Info)
                    branch = jointSetting.Branch
                End If
                unit = New Midarel.St.Entity.JointDetails(jointSetting, _settings, _equipment)

            Case DataType.FSUnit
                Dim fsUnitSetting As Midarel.Entity.FSUnitSetting = Nothing
                If isCreate Then
                    unitNo = _settings.FSUnitSettings.GetNewUnitNo
                    fsUnitSetting = New Midarel.Entity.FSUnitSetting
                    fsUnitSetting.No = unitNo
                    _settings.FSUnitSettings.Add(fsUnitSetting)
                Else
                    unitNo = unitInfo.Info
                    fsUnitSetting = _settings.FSUnitSettings.GetFSUnitSetting(unitInfo.Info)
                    branch = fsUnitSetting.Branch
                End If
                unit = New Midarel.St.Entity.FSUnitDetails(fsUnitSetting, _settings, _equipment)

            Case DataType.Dummy
                Dim dummy As Midarel.Entity.DummyEntity = Nothing
                If isCreate Then
                    unitNo = _settings.DummyCollection.GetNewUnitNo
                    dummy = New Midarel.Entity.DummyEntity
                    dummy.No = unitNo
                    _settings.DummyCollection.Add(dummy)
                Else
                    unitNo = unitInfo.Info
                    dummy = _settings.DummyCollection.GetDummy(unitInfo.Info)
                End If
                unit = New Midarel.St.Entity.DummyDetails(dummy, _settings, _equipment)

        End Select
        item.SetUnit(unit)
        item.MaxChildrenCount = branch
        ' Removing under the old key and adding again keeps the lineage's lookup in step with the
        ' item's new key.
        drawObject.RemoveItem(hashKey)
        drawObject.AddItem(item)
    End Sub

    ''' <summary>
    ''' Detaches item from its parent, then for a joint or FSUnit removes its whole subtree,
    ''' deleting each removed unit's setting. Only the outermost call (isFirst True) refills the
    ''' parent with a dummy; nested calls pass False so no dummies are made inside a subtree that is
    ''' being removed.
    ''' </summary>
    Private Function RemoveDrawItem(ByVal drawObject As DrawLineageEntity, ByVal item As DrawItemEntity, Optional ByVal isFirst As Boolean = True) As Boolean
        drawObject.RemoveChild(item)
        If item.Type = DataType.Joint OrElse item.Type = DataType.FSUnit Then
            Dim disconnectCount As Integer = 0
            ' Each recursive call detaches one child, shifting the rest down, and i and
            ' disconnectCount rise together, so i - disconnectCount is 0 on every pass. With 3
            ' children the loop reads item(0) three times, and the bound was fixed at 3 when the
            ' loop started.
            For i As Integer = 0 To item.ChildrenCount - 1
                RemoveDrawItem(drawObject, item(i - disconnectCount), False)
                disconnectCount += 1
            Next
        End If

        Select Case item.Type
            Case DataType.Indoor
                If AllowDeleteIndoor Then
                    ' The outdoor setting is found by the lineage's own number, which is the
                    ' outdoor-unit number.
                    Dim outdoor As New OutdoorDetails(_settings.OutdoorSettings.GetOutdoorSetting(drawObject.No), _settings, _equipment)
                    outdoor.DisconnectIndoor(item.No)
                    _settings.ZoneSetting.Remove(_settings.ZoneSetting.GetIndoorSetting(item.No))
                End If

            Case DataType.Joint
                _settings.JointSettings.RemoveNo(item.No)

            Case DataType.FSUnit
                _settings.FSUnitSettings.RemoveNo(item.No)

            Case DataType.Dummy
                _settings.DummyCollection.RemoveNo(item.No)

        End Select

        ' Restores the parent's branch count: if a two-branch joint loses one child, AddDummy puts
        ' one dummy in the freed slot.
        If isFirst Then AddDummy(drawObject, item.Parent.MaxChildrenCount, item.Parent)

        Return True
    End Function

    Public Overloads Function InsertItem(ByVal outdoorNo As Integer, ByVal insertRootKey As String, ByVal unitInfo As ConvertInfo) As Boolean
        Return InsertItem(_drawObject(outdoorNo), insertRootKey, unitInfo)
    End Function

    ''' <summary>
    ''' Returns False if the unit is already drawn. For a joint or FSUnit, Info is taken as the
    ''' branch count and written onto the target item before insertion, which then uses it to size
    ''' the new unit's branches.
    ''' </summary>
    Public Overloads Function InsertItem(ByVal drawObject As DrawLineageEntity, ByVal insertRootKey As String, ByVal unitInfo As ConvertInfo) As Boolean
        If drawObject.IsDrawnItem(unitInfo.Type, unitInfo.Info) Then Return False

        Dim item As DrawItemEntity = drawObject(insertRootKey)

        Select Case unitInfo.Type
            Case DataType.Joint
                item.MaxChildrenCount = unitInfo.Info

            Case DataType.FSUnit
                item.MaxChildrenCount = unitInfo.Info

        End Select

        InsertDrawItem(drawObject, item, unitInfo)

        Return True

    End Function

    ''' <summary>
    ''' Pushes the target one level down behind a new joint or FSUnit. The target item object takes
    ''' the new unit, and a fresh item takes over the old unit together with the old children. The
    ''' steps are ordered so that the old key is dropped before the item is re-added under its new
    ''' key, and the children are moved to the fresh item before it is attached.
    ''' </summary>
    Private Sub InsertDrawItem(ByVal drawObject As DrawLineageEntity, ByRef targetItem As DrawItemEntity, ByVal unitInfo As ConvertInfo)
        Dim hashKey As String = targetItem.Key
        ' The old unit is kept here because SetUnit below replaces it on targetItem.
        Dim parentUnit As Midarel.St.Entity.IUnit = targetItem.DrawUnit
        Dim childUnit As Midarel.St.Entity.IUnit = Nothing

        Dim unitNo As Integer = 0

        Select Case unitInfo.Type
            Case DataType.Joint
                unitNo = _settings.JointSettings.GetNewUnitNo
                Dim jointSetting = New Midarel.Entity.JointSetting With {.No = unitNo}
                _settings.JointSettings.Add(jointSetting)
                childUnit = New Midarel.St.Entity.JointDetails(jointSetting, _settings, _equipment)
            Case DataType.FSUnit
                unitNo = _settings.FSUnitSettings.GetNewUnitNo
                Dim fsunitSetting = New Midarel.Entity.FSUnitSetting
                fsunitSetting.No = unitNo
                fsunitSetting.HasLongPipe = unitInfo.HasLongPipe
                _settings.FSUnitSettings.Add(fsunitSetting)
                childUnit = New Midarel.St.Entity.FSUnitDetails(fsunitSetting, _settings, _equipment)

        End Select

        targetItem.SetUnit(childUnit)
        drawObject.RemoveItem(hashKey)
        ' A separate list is needed because RemoveAllChildren empties targetItem's own collection
        ' on the next line.
        Dim child As List(Of DrawItemEntity) = New List(Of DrawItemEntity)(targetItem.Children)
        targetItem.RemoveAllChildren()
        drawObject.AddItem(targetItem)

        ' The item is numbered by the lineage's outdoor-unit number, taken from the new unit.
        Dim parent As DrawItemEntity = New DrawItemEntity(parentUnit, childUnit.DrawOutdoorUnitNo)
        parent.Parent = targetItem
        parent.DrawUnit.DrawParentKey = targetItem.Key
        ' The re-created old unit gets exactly as many branches as it has children.
        parent.MaxChildrenCount = child.Count
        Select Case unitInfo.Type
            Case DataType.Joint
                childUnit.Name = JointNaming.NewName(unitNo, childUnit.Branch)
            Case DataType.FSUnit
                childUnit.Name = FSUnitNaming.NewName(unitNo, childUnit.Branch)
        End Select

        ' Each old child is moved under the re-created old unit, keeping its order.
        For Each item In child
            parent.AddChild(item)
            item.Parent = parent
        Next

        parent.SetUnit(parentUnit)
        drawObject.AddItem(parent)
        targetItem.AddChild(parent)

        ' The re-created old unit fills one branch, and dummies fill the rest: with a branch count
        ' of 3, two dummies are added.
        AddDummy(drawObject, targetItem.MaxChildrenCount, targetItem)
        RebuildPosition(childUnit.DrawOutdoorUnitNo)
        drawObject.RebuildLayer()
    End Sub

    ''' <summary>
    ''' Registers an already built item: it is added to the lineage, handed to its parent's
    ''' InitChildItem, and added to the layer for its column, creating that layer the first time a
    ''' column is used. Returns the item's unit number.
    ''' </summary>
    Public Function SetDrawItem(ByVal entity As DrawLineageEntity, ByVal item As DrawItemEntity) As Integer
        entity.AddItem(item)
        If Not item.Parent Is Nothing Then item.Parent.InitChildItem(item)
        If entity.LayerExists(item.Column) Then
        Else
            entity.AddLayer(New DrawLayerEntity(item.Column))
        End If
        entity.Layer(item.Column).Add(item)

        Return item.No
    End Function

    ''' <summary>
    ''' Exchanges two items of one lineage, then recomputes positions and layers so both trees agree
    ''' with the new order.
    ''' </summary>
    Public Sub SwapItem(ByVal outdoorNo As Integer, ByVal sourceKey As String, ByVal destinationKey As String)
        Dim entity As DrawLineageEntity = GetDrawObject(outdoorNo)
        Dim source As DrawItemEntity = entity.Item(sourceKey)
        Dim destination As DrawItemEntity = entity.Item(destinationKey)
        source.SwapTo(destination)
        RebuildPosition(outdoorNo)
        entity.RebuildLayer()
    End Sub

#Region " Draw Process "
    ''' <summary>
    ''' Returns Nothing for any type not listed. In GetHashTableKey the &amp; operator treats
    ''' Nothing as an empty string, so such a key is the bare number.
    ''' </summary>
    Public Shared Function Prefix(ByVal dataType As DataType) As String
        Select Case dataType
            Case DataType.Outdoor
                Return OutdoorPrefix
            Case DataType.Indoor
                Return IndoorPrefix
            Case DataType.Joint
                Return JointPrefix
            Case DataType.FSUnit
                Return FSUnitPrefix
            Case DataType.Dummy
                Return DummyPrefix
            Case Else
                Return Nothing
        End Select
    End Function

    Public Shared Function GetHashTableKey(ByVal dataType As DataType, ByVal unitNo As Integer) As String
        Return Prefix(dataType) & unitNo
    End Function
#End Region

#Region " Change Item "

    ''' <summary>
    ''' Changes the branch count of a joint or FSUnit in place. Shrinking deletes each child whose
    ''' Index is at or above the new count, without refilling with dummies. Growing adds dummies up
    ''' to the new count. Going from 4 to 2 removes the children at indexes 2 and 3, and going from
    ''' 2 to 4 adds two dummies.
    ''' </summary>
    Private Sub ChangeBranchToBranch(ByVal drawObject As DrawLineageEntity, ByVal newBranch As Integer, ByVal hasLongPipe As Boolean, ByVal item As DrawItemEntity)
        Dim branch As Integer = item.MaxChildrenCount

        If branch > newBranch Then
            Dim disconnectCount As Integer = 0
            For index As Integer = 0 To item.ChildrenCount - 1
                ' Deleting a child shifts the later ones down, so the read position is pulled back
                ' by the number already deleted.
                Dim child As DrawItemEntity = item(index - disconnectCount)
                If newBranch <= child.Index Then
                    DeleteDrawItem(drawObject, child.Key, False)
                    disconnectCount += 1
                End If
            Next
        ElseIf branch < newBranch Then
            AddDummy(drawObject, newBranch, item)
        End If

        item.MaxChildrenCount = newBranch
        ' Only an FSUnit keeps the long-pipe flag; other types always have it cleared.
        If item.Type = DataType.FSUnit Then
            item.HasLongPipe = hasLongPipe
        Else
            item.HasLongPipe = False
        End If

    End Sub

    ''' <summary>
    ''' With isCreate, info is the new branch count and dummies are added to fill it. Otherwise info
    ''' is an existing joint number, and only its stored Branch is copied; no dummies are added.
    ''' </summary>
    Private Sub ChangeDummyToJoint(ByVal drawObject As DrawLineageEntity, ByVal info As Integer, ByVal item As DrawItemEntity, ByVal isCreate As Boolean)
        If isCreate Then
            AddDummy(drawObject, info, item)
            item.MaxChildrenCount = info
        Else
            Dim jointSetting As Midarel.Entity.JointSetting = _settings.JointSettings.GetJointSetting(info)
            item.MaxChildrenCount = jointSetting.Branch
        End If

    End Sub

    ''' <summary>
    ''' Always returns True. branch sets both the number of dummy children and the item's branch
    ''' count.
    ''' </summary>
    Private Function ChangeDummyToFSUnit(ByVal drawObject As DrawLineageEntity, ByVal branch As Integer, ByVal hasLongPipe As Boolean, ByVal item As DrawItemEntity) As Boolean

        AddDummy(drawObject, branch, item)

        item.MaxChildrenCount = branch
        item.HasLongPipe = hasLongPipe

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Looks up the lineage by outdoor number; an unknown number raises KeyNotFoundException.
    ''' </summary>
    Public Overloads Function DeleteDrawItem(ByVal outdoorNo As Integer, ByVal key As String, Optional ByVal isFirst As Boolean = True) As Boolean
        Return DeleteDrawItem(_drawObject(outdoorNo), key, isFirst)
    End Function

    ''' <summary>
    ''' Returns False when no item has the key; otherwise it removes the item and its subtree
    ''' through RemoveDrawItem.
    ''' </summary>
    Private Overloads Function DeleteDrawItem(ByVal drawObject As DrawLineageEntity, ByVal key As String, Optional ByVal isFirst As Boolean = True) As Boolean

        Dim item As DrawItemEntity = drawObject.Item(key)

        If item Is Nothing Then Return False

        Return RemoveDrawItem(drawObject, item, isFirst)
    End Function

    ''' <summary>
    ''' Recomputes item positions for the lineage; an unknown outdoor number raises
    ''' KeyNotFoundException.
    ''' </summary>
    Public Sub RebuildPosition(ByVal outdoorNo As Integer)
        _drawObject(outdoorNo).RebuildPosition()
    End Sub

    Public Function GetDrawObject(ByVal no As Integer) As DrawLineageEntity
        If _drawObject.ContainsKey(no) Then
            Return _drawObject.Item(no)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when either the lineage or the key is missing.
    ''' </summary>
    Public Function GetDrawItem(ByVal no As Integer, ByVal key As String) As DrawItemEntity
        Dim drawObject As DrawLineageEntity = GetDrawObject(no)
        If drawObject Is Nothing Then Return Nothing
        If Not drawObject.ItemExists(key) Then Return Nothing
        Return drawObject.Item(key)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first item on the given column and row, or Nothing if no item
    ''' sits there.
    ''' </summary>
    Public Function GetDrawItem(ByVal no As Integer, ByVal column As Integer, ByVal row As Integer) As DrawItemEntity
        Dim drawObject As DrawLineageEntity = GetDrawObject(no)
        If drawObject Is Nothing Then Return Nothing

        For Each item As DrawItemEntity In drawObject.Items
            If item.Column = column AndAlso item.Row = row Then
                Return item
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing if the start key is not found; otherwise the search starts from that item.
    ''' </summary>
    Public Function GetUpperDrawItem(ByVal no As Integer, ByVal startKey As String, ByVal type As DataType) As DrawItemEntity
        Dim item As DrawItemEntity = GetDrawItem(no, startKey)
        If Not item Is Nothing Then Return item.GetUpper(type)
        Return Nothing
    End Function

    Public Function GetLowerDrawItem(ByVal no As Integer, ByVal startKey As String, ByVal type As DataType) As DrawItemEntity
        Dim item As DrawItemEntity = GetDrawItem(no, startKey)
        If Not item Is Nothing Then Return item.GetLower(type)
        Return Nothing
    End Function

    ''' <summary>
    ''' Drops only the lineage from the dictionary; the settings records of its units are not
    ''' touched. Returns False if the number was absent.
    ''' </summary>
    Public Function Remove(ByVal no As Integer) As Boolean
        Return _drawObject.Remove(no)
    End Function

    ''' <summary>
    ''' Copies the whole lineage, starting from the first item that holds an outdoor unit, with no
    ''' destination and no offset. Returns the new outdoor number, or 0 if the lineage has no
    ''' outdoor item.
    ''' </summary>
    Public Function Copy(ByVal no As Integer) As Integer
        Dim entity As DrawLineageEntity = _drawObject(no)
        For Each item As DrawItemEntity In entity.Items
            If item.DrawUnit.UnitDataType = DataType.Outdoor Then
                Return Copy(no, item.Key, String.Empty, 0, 0)
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Copies the subtree under sourceRootKey and returns the number of the copied root unit. The
    ''' destination item's key becomes the parent key for copied items whose own parent was not
    ''' copied; if there is no destination item, that key is empty.
    ''' </summary>
    Public Function Copy(ByVal no As Integer, ByVal sourceRootKey As String, ByVal destinationKey As String, _
                         ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer
        Dim entity As DrawLineageEntity = _drawObject(no)
        Dim rootItem As DrawItemEntity = entity.Item(sourceRootKey)
        Dim destination As DrawItemEntity = entity.Item(destinationKey)
        Dim destinationParentKey As String = If(destination Is Nothing, String.Empty, destination.Key)
        ' no is passed by reference: copying an outdoor root replaces it with the new outdoor
        ' number, so the following children go into the new lineage.
        Dim newItemNo As Integer = Copy(rootItem, destinationKey, destinationParentKey, New Dictionary(Of String, Midarel.St.Entity.IUnit), no, offsetColumn, offsetRow)
        ' After an outdoor copy, the rebuild below runs on the new lineage rather than the source.
        If entity.No <> no Then entity = _drawObject(no)
        entity.RebuildPosition()
        entity.RebuildLayer()
        Return newItemNo
    End Function

    ''' <summary>
    ''' Copies rootItem first and then each child recursively, so a parent's entry is already in
    ''' unitTable when its children look it up. Recursion stops at the item whose key equals
    ''' destinationKey, so that item and its subtree are never copied.
    ''' </summary>
    Private Function Copy(ByVal rootItem As DrawItemEntity, ByVal destinationKey As String, ByVal destinationParentKey As String, _
                          ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit), ByRef outdoorNo As Integer, ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer

        Dim newNo As Integer = 0

        If rootItem.Key = destinationKey Then Return newNo

        Select Case rootItem.DrawUnit.UnitDataType

            Case DataType.Outdoor
                newNo = CopyOutdoor(rootItem, destinationParentKey, unitTable)
                outdoorNo = newNo

            Case DataType.Indoor
                newNo = CopyIndoor(rootItem, destinationParentKey, unitTable, outdoorNo, offsetColumn, offsetRow)

            Case DataType.Joint
                newNo = CopyJoint(rootItem, destinationParentKey, unitTable, outdoorNo, offsetColumn, offsetRow)

            Case DataType.FSUnit
                newNo = CopyFSUnit(rootItem, destinationParentKey, unitTable, outdoorNo, offsetColumn, offsetRow)

            Case DataType.Dummy
                newNo = CopyDummy(rootItem, destinationParentKey, unitTable, outdoorNo, offsetColumn, offsetRow)

        End Select


        For Each item As DrawItemEntity In rootItem.Children
            ' destinationParentKey passes down unchanged; each child finds its real new parent
            ' through unitTable.
            Copy(item, destinationKey, destinationParentKey, unitTable, outdoorNo, offsetColumn, offsetRow)
        Next

        Return newNo
    End Function

    ''' <summary>
    ''' Clones the outdoor setting with a new number, incremented refrigerant number and name, and
    ''' an empty indoor list, which CopyIndoor refills as indoors are copied. Later copies add items
    ''' to _drawObject(destinationSetting.No), so the lineage found or created here has to sit under
    ''' that same number.
    ''' </summary>
    Private Function CopyOutdoor(ByVal item As DrawItemEntity, ByVal destinationKey As String, ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit)) As Integer

        Dim sourceSetting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(item.No)
        Dim destinationSetting As Midarel.Entity.OutdoorSetting = sourceSetting.Clone
        Dim sourceDetail As Midarel.St.Entity.OutdoorDetails = New Midarel.St.Entity.OutdoorDetails(destinationSetting, _settings, _equipment)
        destinationSetting.No = _settings.OutdoorSettings.GetNewUnitNo
        destinationSetting.RefrigerantNo = StringUtils.IncrementString(sourceSetting.RefrigerantNo)
        destinationSetting.UnitName = StringUtils.IncrementString(sourceSetting.UnitName)
        destinationSetting.DrawKey = GetHashTableKey(DataType.Outdoor, destinationSetting.No)
        destinationSetting.ConnectedIndoor.Clear()
        _settings.OutdoorSettings.Add(destinationSetting)
        unitTable.Add(sourceSetting.DrawKey, New Midarel.St.Entity.OutdoorDetails(destinationSetting, _settings, _equipment))

        Dim drawLin As DrawLineageEntity = Nothing
        If Not _drawObject.TryGetValue(sourceDetail.No, drawLin) Then
            drawLin = New DrawLineageEntity(sourceDetail.No)
            _drawObject.Add(sourceDetail.No, drawLin)
        End If

        Dim drawItem As New DrawItemEntity(sourceDetail, sourceDetail.No)
        drawItem.SetUnit(sourceDetail, True)
        ' The outdoor item is the root of its lineage: column 0, index 0, no parent and one
        ' branch.
        drawItem.MaxChildrenCount = 1
        drawItem.Column = 0
        drawItem.Parent = Nothing
        drawItem.Index = 0
        drawItem.DrawUnit = sourceDetail
        drawLin.AddDrawItem(drawItem)

        Return destinationSetting.No
    End Function

    ''' <summary>
    ''' Clones an indoor setting with a new ModelID, shifted column and row, and an incremented
    ''' name, connects it to the lineage's outdoor unit if that outdoor exists, and adds a matching
    ''' draw item.
    ''' </summary>
    Private Function CopyIndoor(ByVal item As DrawItemEntity, ByVal destinationParentKey As String, ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit), _
                                ByVal outdoorNo As Integer, ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer

        Dim sourceSetting As Midarel.Entity.IndoorSetting = _settings.ZoneSetting.GetIndoorSetting(item.No)
        Dim destinationSetting As Midarel.Entity.IndoorSetting = DirectCast(sourceSetting.Clone, Midarel.Entity.IndoorSetting)
        destinationSetting.ModelID = _settings.ZoneSetting.GetNewUnitNo
        destinationSetting.DrawKey = GetHashTableKey(DataType.Indoor, destinationSetting.ModelID)
        destinationSetting.DrawOutdoorUnitNo = outdoorNo
        destinationSetting.Column = sourceSetting.Column + offsetColumn
        destinationSetting.Row = sourceSetting.Row + offsetRow
        destinationSetting.UnitName = StringUtils.IncrementString(sourceSetting.UnitName)
        _settings.ZoneSetting.Add(destinationSetting)

        Dim outdoorSetting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(outdoorNo)
        If Not outdoorSetting Is Nothing Then
            Dim outdoor As New OutdoorDetails(outdoorSetting, _settings, _equipment)
            outdoor.ConnectIndoor(destinationSetting)
        End If

        ' If the source parent was copied, its new key is used: a source parent "J3" copied as
        ' joint 7 gives the parent key "J7". Otherwise the destination's key is used.
        destinationSetting.DrawParentKey = If(unitTable.ContainsKey(sourceSetting.DrawParentKey), unitTable(sourceSetting.DrawParentKey).DrawKey, destinationParentKey)
        ' Recording this copy lets any later item whose parent was this indoor find the new key.
        unitTable.Add(sourceSetting.DrawKey, New Midarel.St.Entity.IndoorDetails(destinationSetting, _settings, _equipment))

        Dim indoor As New Midarel.St.Entity.IndoorDetails(destinationSetting, _settings, _equipment)
        Dim item1 As DrawItemEntity = New DrawItemEntity(indoor, outdoorNo) With {.Row = indoor.Row, .Column = indoor.Column, .Index = indoor.ChildIndex, .DrawUnit = indoor}
        Dim drawObject As DrawLineageEntity = _drawObject(outdoorNo)
        ' The parent link is set only when an item with that key exists in the lineage.
        If drawObject.ItemExists(indoor.DrawParentKey) Then item1.Parent = drawObject(indoor.DrawParentKey)
        drawObject.AddDrawItem(item1)

        Return destinationSetting.ModelID
    End Function

    ''' <summary>
    ''' Same pattern as CopyIndoor for a joint setting; the name is not changed, and the copied
    ''' Branch becomes the item's branch count.
    ''' </summary>
    Private Function CopyJoint(ByVal item As DrawItemEntity, ByVal destinationParentKey As String, ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit), _
                               ByVal outdoorNo As Integer, ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer

        Dim sourceSetting As Midarel.Entity.JointSetting = _settings.JointSettings.GetJointSetting(item.No)
        Dim destinationSetting As Midarel.Entity.JointSetting = sourceSetting.Clone
        destinationSetting.No = _settings.JointSettings.GetNewUnitNo
        destinationSetting.DrawKey = GetHashTableKey(DataType.Joint, destinationSetting.No)
        destinationSetting.DrawOutdoorUnitNo = outdoorNo
        destinationSetting.Column = sourceSetting.Column + offsetColumn
        destinationSetting.Row = sourceSetting.Row + offsetRow
        _settings.JointSettings.Add(destinationSetting)
        destinationSetting.DrawParentKey = If(unitTable.ContainsKey(sourceSetting.DrawParentKey), unitTable(sourceSetting.DrawParentKey).DrawKey, destinationParentKey)
        unitTable.Add(sourceSetting.DrawKey, New Midarel.St.Entity.JointDetails(destinationSetting, _settings, _equipment))

        Dim joint As New Midarel.St.Entity.JointDetails(destinationSetting, _settings, _equipment)
        Dim item1 As DrawItemEntity = New DrawItemEntity(joint, outdoorNo) With {.Row = joint.Row, .Column = joint.Column, .Index = joint.ChildIndex, .MaxChildrenCount = joint.Branch, .DrawUnit = joint}
        Dim drawObject As DrawLineageEntity = _drawObject(outdoorNo)
        If drawObject.ItemExists(joint.DrawParentKey) Then item1.Parent = drawObject(joint.DrawParentKey)
        drawObject.AddDrawItem(item1)

        Return destinationSetting.No
    End Function

    ''' <summary>
    ''' Same pattern as CopyJoint for an FSUnit setting, taking its branch count from the copied
    ''' Branch.
    ''' </summary>
    Private Function CopyFSUnit(ByVal item As DrawItemEntity, ByVal destinationParentKey As String, ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit), _
                                ByVal outdoorNo As Integer, ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer

        Dim sourceSetting As Midarel.Entity.FSUnitSetting = _settings.FSUnitSettings.GetFSUnitSetting(item.No)
        Dim destinationSetting As Midarel.Entity.FSUnitSetting = sourceSetting.Clone
        destinationSetting.No = _settings.FSUnitSettings.GetNewUnitNo
        destinationSetting.DrawKey = GetHashTableKey(DataType.FSUnit, destinationSetting.No)
        destinationSetting.DrawOutdoorUnitNo = outdoorNo
        destinationSetting.Column = sourceSetting.Column + offsetColumn
        destinationSetting.Row = sourceSetting.Row + offsetRow
        _settings.FSUnitSettings.Add(destinationSetting)
        destinationSetting.DrawParentKey = If(unitTable.ContainsKey(sourceSetting.DrawParentKey), unitTable(sourceSetting.DrawParentKey).DrawKey, destinationParentKey)
        unitTable.Add(sourceSetting.DrawKey, New Midarel.St.Entity.FSUnitDetails(destinationSetting, _settings, _equipment))

        Dim fsunit As New Midarel.St.Entity.FSUnitDetails(destinationSetting, _settings, _equipment)
        Dim item1 As DrawItemEntity = New DrawItemEntity(fsunit, outdoorNo) With {.Row = fsunit.Row, .Column = fsunit.Column, .Index = fsunit.ChildIndex, .MaxChildrenCount = fsunit.Branch, .DrawUnit = fsunit}
        Dim drawObject As DrawLineageEntity = _drawObject(outdoorNo)
        If drawObject.ItemExists(fsunit.DrawParentKey) Then item1.Parent = drawObject(fsunit.DrawParentKey)
        drawObject.AddDrawItem(item1)

        Return destinationSetting.No
    End Function

    ''' <summary>
    ''' Same pattern for a dummy record; a dummy item keeps the default branch count.
    ''' </summary>
    Private Function CopyDummy(ByVal item As DrawItemEntity, ByVal destinationParentKey As String, ByVal unitTable As Dictionary(Of String, Midarel.St.Entity.IUnit), _
                               ByVal outdoorNo As Integer, ByVal offsetColumn As Integer, ByVal offsetRow As Integer) As Integer

        Dim sourceSetting As Midarel.Entity.DummyEntity = _settings.DummyCollection.GetDummy(item.No)
        Dim destinationSetting As Midarel.Entity.DummyEntity = sourceSetting.Clone
        destinationSetting.No = _settings.DummyCollection.GetNewUnitNo
        destinationSetting.DrawKey = GetHashTableKey(DataType.Dummy, destinationSetting.No)
        destinationSetting.DrawOutdoorUnitNo = outdoorNo
        destinationSetting.Column = sourceSetting.Column + offsetColumn
        destinationSetting.Row = sourceSetting.Row + offsetRow
        _settings.DummyCollection.Add(destinationSetting)
        destinationSetting.DrawParentKey = If(unitTable.ContainsKey(sourceSetting.DrawParentKey), unitTable(sourceSetting.DrawParentKey).DrawKey, destinationParentKey)
        unitTable.Add(sourceSetting.DrawKey, New Midarel.St.Entity.DummyDetails(destinationSetting, _settings, _equipment))

        Dim dummy As New Midarel.St.Entity.DummyDetails(destinationSetting, _settings, _equipment)
        Dim item1 As DrawItemEntity = New DrawItemEntity(dummy, outdoorNo) With {.Row = dummy.Row, .Column = dummy.Column, .Index = dummy.ChildIndex, .DrawUnit = dummy}
        Dim drawObject As DrawLineageEntity = _drawObject(outdoorNo)
        If drawObject.ItemExists(dummy.DrawParentKey) Then item1.Parent = drawObject(dummy.DrawParentKey)
        drawObject.AddDrawItem(item1)

        Return destinationSetting.No
    End Function

    ''' <summary>
    ''' Shifts the subtree under rootKey by the given column and row offsets; an unknown outdoor
    ''' number raises KeyNotFoundException.
    ''' </summary>
    Public Sub Offset(ByVal no As Integer, ByVal rootKey As String, ByVal offsetColumn As Integer, ByVal offsetRow As Integer)
        _drawObject(no).OffsetItem(rootKey, offsetColumn, offsetRow)
    End Sub

    ''' <summary>
    ''' Lifts childKey into the place of targetKey: the target is detached from its parent, the
    ''' child is detached from the target, and the child takes the target's column, row and index
    ''' under the target's old parent. This method does not remove the target from the lineage or
    ''' the settings.
    ''' </summary>
    Public Sub Reparent(ByVal outdoorNo As Integer, ByVal targetKey As String, ByVal childKey As String)
        Dim drawObject As DrawLineageEntity = _drawObject(outdoorNo)
        Dim targetItem As DrawItemEntity = drawObject(targetKey)
        Dim parent As DrawItemEntity = targetItem.Parent
        Dim child As DrawItemEntity = drawObject(childKey)

        parent.RemoveChild(targetKey)
        targetItem.RemoveChild(childKey)
        child.Column = targetItem.Column
        child.Row = targetItem.Row
        child.Index = targetItem.Index
        parent.AddChild(child)
        ' The stored parent key is updated along with the object link, so both describe the same
        ' parent.
        child.DrawUnit.DrawParentKey = parent.DrawUnit.DrawKey
        child.Parent = parent

        ' Under an outdoor unit, SetPosition is called on the moved child; under any other parent,
        ' it is called on the parent with the parent's own row.
        If parent.Type = DataType.Outdoor Then
            child.SetPosition(child.Row)
        Else
            parent.SetPosition(parent.Row)
        End If
    End Sub

End Class
End Namespace
