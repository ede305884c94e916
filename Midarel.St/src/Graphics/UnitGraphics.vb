' Builds diagrams on a shared DesignDraw canvas and holds the tree model of units that those
' diagrams lay out. UnitGraphics hands each diagram kind to its own graphics class, passing along
' its canvas, settings, equipment, ExportType and IsDrawFrame. DrawItemEntity wraps an IUnit as a
' node with a parent, ordered children and a grid row and column. Many of its property writes are
' copied onto that IUnit, so the unit carries its drawing key, position, child index and branch
' count. DrawLayerEntity groups nodes by level, BluePrintStatus holds counters and image positions
' while a blueprint is laid out, and PointCollection is a list of points that can be shifted
' together.
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework
Imports System.Drawing
Namespace Graphics
''' <summary>
''' ユニットのグラフィックスです。
''' </summary>
Public Class UnitGraphics
    Inherits Graphics.AbstractGraphics

#Region " Constructors "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="designDraw">DesignDraw</param>
    ''' <param name="settings">環境設定情報</param>
    ''' <param name="equipment">機器情報</param>
    ''' <history>
    ''' 2009/08/03 新規作成
    ''' 2012/5/22　キャパの大きさでシンボルマークを変更
    ''' </history>
    Public Sub New(ByVal designDraw As Design.DesignDraw, _
                   ByVal settings As Midarel.Entity.Settings, _
                   ByVal equipment As Midarel.Entity.EquipmentEntity)
        MyBase.New(designDraw, settings, equipment)
        ' Excel is the starting export type. Every Draw*Object and Draw*List method copies the
        ' current ExportType and IsDrawFrame onto the graphics object it creates, so change either
        ' one before calling them.
        Me.ExportType = ST.ExportType.Excel
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' キャンパスの内容をリセットします。
    ''' </summary>
    ''' <history>
    ''' 2009/08/02 新規作成
    ''' </history>
    Private Sub Initialize()
        'シンボル、コネクタをすべて消去する
        DesignDraw.ObjectRemoveAll()
        'キャンパスの設定
        DesignDraw.ScaleMode = Design.DesignDraw.ScaleModes.Pixels
        ' Fixed canvas size in the pixel units set just above. Initialize is private and runs only
        ' from DrawOutdoorObject, so the other drawing paths leave the canvas size and contents as
        ' they find them.
        DesignDraw.DesignWidth = 520
        DesignDraw.DesignHeight = 360
        DesignDraw.ShortcutMenu = False
    End Sub

    ''' <summary>
    ''' 排管・配線図を描画します。
    ''' </summary>
    ''' <history>
    ''' 2009/08/03 新規作成
    ''' </history>
    Public Overrides Sub Draw()
        ' Always throws. Callers must use one of the specific Draw*Object or Draw*List methods
        ' below, each of which delegates to its own graphics class.
        Throw New NotSupportedException()
    End Sub

    ''' <summary>
    ''' 配管図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <history>2009/08/28　新規作成</history>
    Public Sub DrawPipingObject(ByVal unit As DrawLineageEntity, ByVal allowPageBreak As Boolean)
        ' Piping is the only delegate here that takes allowPageBreak through its constructor. It
        ' gets this instance's own canvas, settings and equipment, so its output lands on the same
        ' DesignDraw.
        Dim piping As Graphics.PipingGraphics
        piping = New Graphics.PipingGraphics(Me.DesignDraw, Me.Settings, Me.Equipment, allowPageBreak)
        piping.Unit = unit
        piping.ExportType = ExportType
        piping.IsDrawFrame = IsDrawFrame
        piping.Draw()
    End Sub

    ''' <summary>
    ''' 配線図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <history>2009/09/11　新規作成</history>
    Public Sub DrawWiringObject(ByVal unit As DrawLineageEntity)
        ' Wiring reuses BlueprintGraphics, the same class DrawBlueprintObject uses. The difference
        ' is that it receives the Clone result, with OutputLineType set to 1 on that clone,
        ' instead of Me.Settings.
        Dim clone As Midarel.Entity.Settings = Me.Settings.Clone
        '通信線の種類は常に多芯とする
        clone.OptionSetting.Output.OutputLineType = 1
        Dim wiring As New Graphics.BlueprintGraphics(Me.DesignDraw, clone, Me.Equipment)
        wiring.Unit = unit
        wiring.ExportType = ExportType
        wiring.IsDrawFrame = IsDrawFrame
        wiring.Draw()
    End Sub

    ''' <summary>
    ''' ネットワーク図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <history>2009/09/28　新規作成</history>
    Public Sub DrawNetworkObject()
        Dim network As Graphics.NetworkGraphics
        ' Network, system and list drawings are given no unit here, only the shared canvas,
        ' settings and equipment.
        network = New Graphics.NetworkGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        network.ExportType = ExportType
        network.IsDrawFrame = IsDrawFrame
        network.Draw()
    End Sub

    ''' <summary>
    ''' 室外機図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <param name="outdoor">室外機情報</param>
    ''' <history>2009/08/28　新規作成</history>
    Public Sub DrawOutdoorObject(ByVal outdoor As Entity.OutdoorDetails)
        Dim uo As Graphics.OutdoorGraphics
        Try
            ' While the outdoor drawing is built, canvas updates are batched, events are masked
            ' and the canvas is in Selects mode. The Finally block undoes all three even when
            ' drawing throws.
            Me.DesignDraw.BeginUpdate()
            Me.DesignDraw.EventMask = Design.DesignDraw.EventMasks.None
            Me.DesignDraw.EditMode = Design.DesignDraw.EditModes.Selects
            'キャンパスをリセットする
            Me.Initialize()
            '室外機を描画する
            uo = New Graphics.OutdoorGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
            ' Item is set to Nothing before Draw, which leaves Outdoor as the only input supplied
            ' to the outdoor drawing.
            uo.Outdoor = outdoor
            uo.Item = Nothing
            uo.Draw()
            ' Unlike the other Draw methods, this path resets the canvas with Initialize first and
            ' calls FinalizeDesign afterwards, both inside the update batch.
            Me.FinalizeDesign()
        Finally
            ' Restoring happens in this order: View edit mode, then EndUpdate, then EventMask All.
            ' The mask is set to All rather than to whatever value it held before the call.
            Me.DesignDraw.EditMode = Design.DesignDraw.EditModes.View
            Me.DesignDraw.EndUpdate()
            Me.DesignDraw.EventMask = Design.DesignDraw.EventMasks.All
        End Try
    End Sub

    ''' <summary>
    ''' 青焼き図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <history>2009/10/20　新規作成</history>
    Public Sub DrawBlueprintObject(ByVal unit As DrawLineageEntity)
        Dim prints As Graphics.BlueprintGraphics
        ' Same delegation as DrawWiringObject, but Me.Settings is passed unchanged, so the current
        ' OutputLineType option applies.
        prints = New Graphics.BlueprintGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        prints.Unit = unit
        prints.ExportType = ExportType
        prints.IsDrawFrame = IsDrawFrame
        prints.Draw()
    End Sub

    ''' <summary>
    ''' 注釈図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <param name="units">ユニット情報</param>
    ''' <history>2012/03/13　新規作成</history>
    Public Sub DrawAnnotationObject(ByVal units As Generic.List(Of DrawLineageEntity))
        Dim annotation As Graphics.AnnotationGraphics
        annotation = New Graphics.AnnotationGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        ' Every entry of units is added to the annotation's Units, so one annotation drawing can
        ' cover several unit trees.
        annotation.Units.AddRange(units)
        annotation.ExportType = ExportType
        annotation.IsDrawFrame = IsDrawFrame
        annotation.Draw()
    End Sub

    ''' <summary>
    ''' システム図をユニットオブジェクトに描画します。
    ''' </summary>
    ''' <history>2009/08/28　新規作成</history>
    Public Sub DrawSystemObject()
        Dim system As Graphics.SystemGraphics
        system = New Graphics.SystemGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        system.ExportType = ExportType
        system.IsDrawFrame = IsDrawFrame
        system.Draw()
    End Sub

    ''' <summary>
    ''' システムリストを描画します。
    ''' </summary>
    ''' <history>2009/09/02　新規作成</history>
    Public Sub DrawSystemList()
        Dim list As Graphics.SystemListGraphics
        list = New Graphics.SystemListGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        list.ExportType = ExportType
        list.IsDrawFrame = IsDrawFrame
        list.Draw()
    End Sub

    ''' <summary>
    ''' 室外機リストを描画します。
    ''' </summary>
    ''' <history>2009/09/04　新規作成</history>
    Public Sub DrawOutdoorList()
        Dim list As Graphics.OutdoorListGraphics
        list = New Graphics.OutdoorListGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        list.ExportType = ExportType
        list.IsDrawFrame = IsDrawFrame
        list.Draw()
    End Sub

    ''' <summary>
    ''' 室内機リストを描画します。
    ''' </summary>
    ''' <history>2009/09/03　新規作成</history>
    Public Sub DrawIndoorList()
        Dim list As Graphics.IndoorListGraphics
        list = New Graphics.IndoorListGraphics(Me.DesignDraw, Me.Settings, Me.Equipment)
        list.ExportType = ExportType
        list.IsDrawFrame = IsDrawFrame
        list.Draw()
    End Sub
#End Region

End Class

#Region " DrawItemEntity "
''' <summary>
''' キャンパスに表示するユニット情報を表します。
''' </summary>
''' <history>
''' 2009/08/03 新規作成
''' 2009/09/09 GetAllUIゲッターの追加
''' </history>
Public Class DrawItemEntity
    Implements IComparable
    Implements IComparable(Of DrawItemEntity)

#Region " DrawItemEntity "
    ''' <summary>
    ''' DrawItemEntityクラスの新しいインスタンスを初期化します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <history>2009/12/24　新規作成</history>
    Public Sub New(ByVal unit As Entity.IUnit, ByVal outdoorNo As Integer)
        ' _drawOutdoorUnitNo must be set before SetUnit runs, because the DrawUnit setter stamps
        ' this number onto each unit it receives. SetUnit is then called with isNew True, so the
        ' still-zero position fields are not pushed onto the unit.
        Me._drawOutdoorUnitNo = outdoorNo
        '子ユニットを初期化する
        Me._children = New Generic.List(Of DrawItemEntity)()
        '新規として、ユニットの設定処理をコールする
        Me.SetUnit(unit, True)
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' キャンパス情報をクリアします。
    ''' </summary>
    ''' <history>2009/12/11　新規作成</history>
    Private Sub Clear()
        '配管長、相当管長を初期化します。
        Me._actualPipeLength = Nothing
        Me._equivalentPipeLength = Nothing
        Me._gasPipe = Nothing
        Me._liquidPipe = Nothing
        'ユニット情報をクリアする
        Me.ClearUnit()
        ' DrawUnit is detached only after ClearUnit, so the outgoing unit has its keys, position,
        ' outdoor number and branch reset first. In the constructor DrawUnit is still Nothing and
        ' nothing is reset. The fields above are cleared directly, where Nothing sets each Double
        ' to 0, so the old unit keeps its own lengths.
        Me.DrawUnit = Nothing
    End Sub

    ''' <summary>
    ''' ユニットをクリアします。
    ''' </summary>
    ''' <remarks>ユニットの座標情報を初期化します。データ削除時に呼ばれます。</remarks>
    ''' <history>2009/10/16　新規作成</history>
    Public Sub ClearUnit()
        ' The unit gets empty keys, row and column -1, and outdoor number and branch 0. This
        ' node's own Key, Row and Column fields are left unchanged, so the node and its former
        ' unit can disagree afterwards.
        If Not Me.DrawUnit Is Nothing Then
            '座標関連の情報を初期化する
            Me.DrawUnit.DrawKey = ""
            Me.DrawUnit.DrawParentKey = ""
            Me.DrawUnit.Row = -1
            Me.DrawUnit.Column = -1
            Me.DrawUnit.DrawOutdoorUnitNo = 0
            Me.DrawUnit.Branch = 0
        End If
    End Sub

    ''' <summary>
    ''' ユニット情報を設定します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <history>2009/09/02　新規作成</history>
    Public Sub SetUnit(ByVal unit As Entity.IUnit)
        ' Used to replace the unit on an existing node. With isNew False, the node's parent,
        ' position, index, branch count and long-pipe flag are carried over onto the new unit.
        Me.SetUnit(unit, False)
    End Sub


    ''' <summary>
    ''' ユニット情報を設定します。
    ''' </summary>
    ''' <param name="unit">ユニット情報</param>
    ''' <param name="isNew">新しいユニット情報かを指定します。</param>
    ''' <history>
    ''' 2009/09/02　新規作成
    ''' 2009/12/24　新規作成フラグの追加
    ''' </history>
    Public Sub SetUnit(ByVal unit As Entity.IUnit, ByVal isNew As Boolean)
        'クリア
        Me.Clear()
        'ユニット種別の設定
        Me.Type = unit.UnitDataType
        '管長および管径関連の処理
        Select Case unit.UnitDataType
            ' Clear has just set DrawUnit to Nothing, and in each branch the length and capacity
            ' properties are set before DrawUnit is assigned. These values therefore go only into
            ' the backing fields; they were read from unit anyway. A unit whose type matches none
            ' of the five cases leaves DrawUnit as Nothing.
            Case DataType.Indoor
                '基本情報設定
                Me.ActualPipeLength = unit.ActualPipeLength
                Me.EquivalentPipeLength = unit.EquivalentPipeLength
                Me.CapacityNo = unit.CapacityNo
                'ユニット情報設定
                Me.DrawUnit = unit
            Case DataType.Outdoor
                '基本情報設定
                Me.ActualPipeLength = unit.ActualPipeLength
                Me.EquivalentPipeLength = unit.EquivalentPipeLength
                Me.CapacityNo = unit.CapacityNo
                'ユニット情報設定
                Me.DrawUnit = unit
            Case DataType.Joint
                '基本情報設定
                Me.ActualPipeLength = unit.ActualPipeLength
                Me.EquivalentPipeLength = unit.EquivalentPipeLength
                Me.CapacityNo = unit.CapacityNo
                'ユニット情報設定
                Me.DrawUnit = unit
            Case DataType.FSUnit
                '基本情報設定
                Me.ActualPipeLength = unit.ActualPipeLength
                Me.EquivalentPipeLength = unit.EquivalentPipeLength
                Me.CapacityNo = unit.CapacityNo
                'ユニット情報設定
                Me.DrawUnit = unit
                ' HasLongPipe is assigned after DrawUnit here, so for FSUnit the flag is also
                ' written through to the unit.
                Me.HasLongPipe = unit.HasLongPipe
            Case DataType.Dummy
                ' Dummy entries copy no pipe lengths from the unit. Their capacity number is the
                ' fixed value -100, stored in _capacityNo.
                Me.CapacityNo = -100
                'ユニット情報設定
                Me.DrawUnit = unit
        End Select
        'キーと番号を設定する
        Me.Key = DrawLineageEntity.GetHashTableKey(unit.UnitDataType, unit.No)
        ' Key, on the previous line, and No are set after DrawUnit is assigned, so both are
        ' written through to the new unit as DrawKey and No. The key is built from the unit's type
        ' and number, so two units with the same type and number give the same key.
        Me.No = unit.No
        'オブジェクト初期化処理中でない場合は座標情報の引継ぎと上位側の設定
        If Not isNew Then
            '座標関連の設定
            Me.Parent = Me._parent
            Me.Row = Me._row
            Me.Column = Me._column
            Me.Index = Me._index
            Me.MaxChildrenCount = Me._maxChildrenCount
            Me.HasLongPipe = Me._hasLongPipe
        End If
    End Sub

    ''' <summary>
    ''' 内部管理情報の子ユニットに情報を追加します。
    ''' </summary>
    ''' <param name="addItem">追加する子ユニット</param>
    ''' <history>2009/08/26　新規作成</history>
    Public Sub InitChildItem(ByVal addItem As DrawItemEntity)
        '既存の子ユニット一覧に追加
        Me._children.Add(addItem)
        '行単位にデータを整理
        Dim tempList As New GenericMultiMap(Of Integer, DrawItemEntity)()
        ' The new child is appended first, then the whole list is rebuilt: children are grouped by
        ' Row, rows are taken in ascending order, and each row is sorted by Index. For example,
        ' existing A (row 2, index 1) and B (row 1, index 0) plus a new C (row 2, index 0) become
        ' B, C, A.
        For i As Integer = 0 To Me._children.Count - 1
            tempList.Add(Me._children(i).Row, Me._children(i))
        Next
        'インデックス順に整理
        Me._children.Clear()
        ' The map's keys are copied into a list so they can be sorted before the rows are read
        ' back.
        Dim keys As Generic.List(Of Integer) = New Generic.List(Of Integer)(tempList.Keys)
        keys.Sort()
        For Each key As Integer In keys
            Dim sortedList As Generic.List(Of DrawItemEntity)
            sortedList = New Generic.List(Of DrawItemEntity)(tempList(key))
            ' Sorts by Index ascending through subtraction. List.Sort is not stable, so two
            ' children in one row with the same Index may come out in either order.
            sortedList.Sort(Function(x As DrawItemEntity, y As DrawItemEntity) x.Index - y.Index)
            For Each unit As DrawItemEntity In sortedList
                Me._children.Add(unit)
            Next
        Next
        ' Index is overwritten with the flat position across all rows, so after this call it no
        ' longer holds the value used for sorting. Each write also sets ChildIndex on the child's
        ' unit.
        For i As Integer = 0 To Me._children.Count - 1
            Me._children(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' 子ユニットを追加します。
    ''' </summary>
    ''' <param name="item">追加する子ユニット</param>
    ''' <history>2009/09/07　新規作成</history>
    Public Sub AddChild(ByVal item As DrawItemEntity)
        ' A child whose Index equals the first free slot is inserted at that list position; any
        ' other child is appended. For example, MaxChildrenCount 2 with a single child at Index 1
        ' gives free slot 0. A new item with Index 0 goes in front, and renumbering gives it 0 and
        ' the old child 1. AvailableChildIndex is read only after IsAvailableChildIndex is True,
        ' so it does not throw here.
        If Me.IsAvailableChildIndex Then
            If item.Index = Me.AvailableChildIndex Then
                ' The first free slot is never above the child count, because n children cannot
                ' fill slots 0 to n. Insert therefore stays within range.
                Me._children.Insert(item.Index, item)
            Else
                Me._children.Add(item)
            End If
        Else
            Me._children.Add(item)
        End If

        ' Renumbering makes Index equal to the list position for every child. SetPosition's
        ' index-0 test and the free-slot scans read these values.
        For i As Integer = 0 To Me._children.Count - 1
            Me._children(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' 子ユニットを削除します。
    ''' </summary>
    ''' <param name="key">キー</param>
    ''' <history>2009/08/26　新規作成</history>
    Public Sub RemoveChild(ByVal key As String)
        Dim delCount As Integer = 0
        For i As Integer = 0 To Me._children.Count - 1
            Dim item As DrawItemEntity
            ' The For bound is fixed when the loop starts, so subtracting delCount keeps pace with
            ' removals. Every original child is checked once, and all children with the key are
            ' removed, not just the first. The remaining children keep their old Index values,
            ' since nothing renumbers them here.
            item = Me._children(i - delCount)
            If key.Equals(item.Key) Then
                Me._children.Remove(item)
                delCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' 子ユニットを削除します。
    ''' </summary>
    ''' <param name="item">削除する子ユニット</param>
    ''' <history>2009/08/28　新規作成</history>
    Public Sub RemoveChild(ByVal item As DrawItemEntity)
        ' Removes the first occurrence only. Like the key overload, it leaves the other children's
        ' Index values unchanged.
        Me._children.Remove(item)
    End Sub
    ''' <summary>
    ''' Only empties the list. The removed nodes keep their Parent, Row, Column and Index.
    ''' </summary>
    Public Sub RemoveAllChildren()
        Me._children.Clear()
    End Sub
    ''' <summary>
    ''' Throws ArgumentOutOfRangeException when there are no children.
    ''' </summary>
    Public Sub RemoveLast()
        Me._children.RemoveAt(Me._children.Count - 1)
    End Sub

    ''' <summary>
    ''' 子ユニットを挿入します。
    ''' </summary>
    ''' <param name="insertIndex">挿入位置</param>
    ''' <param name="item">挿入する子ユニット</param>
    ''' <history>2009/10/22　新規作成</history>
    Private Sub InsertChild(ByVal insertIndex As Integer, ByVal item As DrawItemEntity)
        ' Does not renumber; SwapTo sets Index itself after moving nodes between lists.
        Me._children.Insert(insertIndex, item)
    End Sub

    ''' <summary>
    ''' 子ユニットのインデックスを取得します。
    ''' </summary>
    ''' <param name="item">インデックスを取得したい子ユニット</param>
    ''' <history>2009/10/22　新規作成</history>
    Private Function IndexOf(ByVal item As DrawItemEntity) As Integer
        ' Returns -1 when item is not in this node's list. SwapTo uses this list position rather
        ' than the Index property.
        Return Me._children.IndexOf(item)
    End Function

    ''' <summary>
    ''' 上下移動します。
    ''' </summary>
    ''' <param name="destinationItem">交換する子ユニット</param>
    ''' <history>2009/10/22　新規作成</history>
    Public Sub SwapTo(ByVal destinationItem As DrawItemEntity)
        ' Everything about destinationItem is captured before any change, because the first half
        ' below reassigns its parent and position. Both nodes need a non-Nothing Parent and
        ' DrawUnit.
        Dim sourceItemColumn As Integer = destinationItem.Column
        Dim sourceItemRow As Integer = destinationItem.Row
        Dim sourceItemIndex As Integer = destinationItem.Index
        Dim sourceItemParent As DrawItemEntity = destinationItem.Parent
        Dim sourceItemParentIndex As Integer = destinationItem.Parent.IndexOf(destinationItem)

        ' Both positions come from the parents' lists. These can differ from the Index properties
        ' after children were removed without renumbering.
        Dim destinationItemParentIndex As Integer = Me.Parent.IndexOf(Me)

        '位置関連の交換
        destinationItem.Column = Me.Column
        destinationItem.Row = Me.Row
        destinationItem.Index = Me.Index
        destinationItem.Parent = Me.Parent

        '対象親の入れ替え
        destinationItem.Parent.RemoveChild(Me)
        destinationItem.Parent.InsertChild(destinationItemParentIndex, destinationItem)

        ' Writes the parent key to the unit directly, matching what the Parent setter does when
        ' both values are present.
        destinationItem.DrawUnit.DrawParentKey = destinationItem.Parent.Key


        ' This node takes the captured values, so the two nodes exchange column, row, Index and
        ' parent without either list being renumbered.
        Me.Column = sourceItemColumn
        Me.Row = sourceItemRow
        Me.Index = sourceItemIndex
        Me.Parent = sourceItemParent

        '対象親の入れ替え
        Me.Parent.RemoveChild(destinationItem)
        Me.Parent.InsertChild(sourceItemParentIndex, Me)

        ' sourceItemParent and Me.Parent refer to the same node after the assignment above.
        Me.DrawUnit.DrawParentKey = sourceItemParent.Key

    End Sub

    ''' <summary>
    ''' 配下に指定キーの機器が含まれるかを判断します。
    ''' </summary>
    ''' <param name="searchKey">検索キー</param>
    ''' <returns>配下に指定キーの機器が含まれる場合にTrue</returns>
    ''' <history>2009/12/12　新規作成</history>
    Public Function Contains(ByVal searchKey As String) As Boolean
        ' Searches descendants only; this node's own key is never compared.
        Return Me.Contains(searchKey, Me._children)
    End Function

    ''' <summary>
    ''' Depth-first search: each child's key is tested before its subtree, and the first match ends
    ''' the search. The shared String.Equals does not throw on Nothing and treats two Nothing keys
    ''' as equal.
    ''' </summary>
    Private Function Contains(ByVal searchKey As String, ByVal children As IEnumerable(Of DrawItemEntity)) As Boolean
        For Each child As DrawItemEntity In children
            If String.Equals(child.Key, searchKey) Then Return True
            If Me.Contains(searchKey, child.Children) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' 配下すべてのユニットの座標位置を移動させます。
    ''' </summary>
    ''' <param name="offsetColumn">列加算数</param>
    ''' <param name="offsetRow">行加算数</param>
    ''' <history>2012/03/13　新規作成</history>
    Public Sub Offset(ByVal offsetColumn As Integer, ByVal offsetRow As Integer)
        ' Shifts this node and every descendant by the same amounts. Each Column and Row setter
        ' also writes through to that node's unit.
        Me.Column = Me.Column + offsetColumn
        Me.Row = Me.Row + offsetRow
        For Each child As DrawItemEntity In Me.Children
            child.Offset(offsetColumn, offsetRow)
        Next
    End Sub

    ''' <summary>
    ''' 上位機器を検索します。
    ''' </summary>
    ''' <param name="type">機器種別</param>
    ''' <history>2009/11/30　新規作成</history>
    Public Function GetUpper(ByVal type As DataType) As DrawItemEntity
        ' Starts at the parent, so this node is never returned even if it has the requested type.
        ' Returns Nothing when the walk passes the root without a match.
        Dim upperDrawItem As DrawItemEntity = Me.Parent
        Do Until upperDrawItem Is Nothing
            If upperDrawItem.Type = type Then Exit Do
            upperDrawItem = upperDrawItem.Parent
        Loop
        Return upperDrawItem
    End Function

    ''' <summary>
    ''' 下位機器を取得します。
    ''' </summary>
    ''' <param name="type">機器種別</param>
    ''' <history>2009/11/30　新規作成</history>
    Public Function GetLower(ByVal type As DataType) As DrawItemEntity
        ' Pre-order search: a child is tested, then its whole subtree, before the next sibling.
        ' For example, children [Joint J1 holding Indoor I1, Indoor I2] asked for Indoor return
        ' I1.
        For Each child As DrawItemEntity In Me.Children
            If child.Type = type Then
                Return child
            End If
            Dim lower As DrawItemEntity = child.GetLower(type)
            If lower IsNot Nothing Then
                Return lower
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 座標情報を設定します。
    ''' </summary>
    ''' <param name="row">開始行番号</param>
    ''' <history>2009/09/29　新規作成</history>
    Public Sub SetPosition(ByRef row As Integer)
        '自身の情報が最下位情報か判断する
        If (Me.Parent.Type = DataType.Joint AndAlso _
                Me.Parent.MaxChildrenCount = 2 AndAlso _
                Me.Index = 0) _
                OrElse _
           (Me.Parent.Type = DataType.FSUnit AndAlso Me.Parent.MaxChildrenCount = 1) Then
            '最下位情報の場合には下位情報の子ユニットがないため行情報をそのまま設定
            Me.Row = row
        Else
            '最下位ではないため行情報に１を加算して設定
            Me.Row = row + 1
        End If
        ' row is a cursor passed by reference through the whole recursion. A node stays on the
        ' current row when it is index 0 under a two-way Joint, or the child of a single-output
        ' FSUnit; otherwise it moves down one. For example, with cursor 3 under a two-way Joint,
        ' child 0 gets row 3, and child 1 gets one more than the cursor that child 0's subtree
        ' left behind. Parent must not be Nothing.
        row = Me.Row
        '親が室外機でない場合は列情報を加算する
        If Me.Parent.Type <> DataType.Outdoor Then Me.Column = Me.Parent.Column + 1
        '自身の情報がジョイントまたは切り替えボックスの場合には
        '子ユニットの座標を設定する
        If Me.Type = DataType.Joint _
         Or Me.Type = DataType.FSUnit Then
            ' Above, Column becomes the parent's column plus 1, except under an Outdoor parent,
            ' where the existing Column is kept. Only Joint and FSUnit nodes pass the cursor on to
            ' their children; other types end the recursion.
            For Each child As DrawItemEntity In Me.Children
                child.SetPosition(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 比較処理を行います。
    ''' </summary>
    ''' <history>2010/06/22　新規作成</history>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Rejects anything that is not a DrawItemEntity, including Nothing, with
        ' ArgumentException. Accepted values go to the typed overload.
        If Not TypeOf obj Is DrawItemEntity Then
            Throw New ArgumentException("obj")
        End If
        Return Me.CompareTo(DirectCast(obj, DrawItemEntity))
    End Function

    ''' <summary>
    ''' 比較処理を行います。
    ''' </summary>
    ''' <history>2010/06/22　新規作成</history>
    Public Function CompareTo(ByVal other As DrawItemEntity) As Integer Implements System.IComparable(Of DrawItemEntity).CompareTo
        If other Is Nothing Then
            Throw New ArgumentNullException("other")
        End If
        ' Orders by Key alone, using String.CompareTo, which is culture-sensitive. This node's Key
        ' must not be Nothing.
        Return Me.Key.CompareTo(other.Key)
    End Function

    ''' <summary>
    ''' 自身以下ユニットのMember列の最小値を取得します。
    ''' </summary>
    ''' <returns>メンバー列の最小値を返します。</returns>
    ''' <remarks>引渡図の機器置き場に所転する場合の起点に利用するためのメソッドです。</remarks>
    ''' <history>2010/10/22　新規作成</history>
    Public Function FirstUnitColumn() As Integer
        ' Returns the smallest Column among the Indoor and Dummy nodes at or below this node. If
        ' there are none, Min over an empty sequence throws InvalidOperationException. It uses
        ' Column, not DrawColumn, so the unit's OffsetColumn is not included.
        Return Me.GetAllUnit.Min(Function(unit As DrawItemEntity) unit.Column)
    End Function

    Private Function GetAllUnit() As IEnumerable(Of DrawItemEntity)
        Return GetAllUnit(Me)
    End Function

    ''' <summary>
    ''' Indoor and Dummy nodes act as leaves: they yield themselves, and their children are not
    ''' visited. Every other type yields nothing of its own, only the leaves found under its
    ''' children. For example, Outdoor, then Joint, then Indoor A and Indoor B yields A and B.
    ''' </summary>
    Private Shared Iterator Function GetAllUnit(ByVal item As DrawItemEntity) As IEnumerable(Of DrawItemEntity)
        If item.Type <> DataType.Indoor AndAlso item.Type <> DataType.Dummy Then
            For Each unit As DrawItemEntity In item.Children.SelectMany(Function(c As DrawItemEntity) GetAllUnit(c))
                Yield unit
            Next
        Else
            Yield item
        End If
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' キーを取得または設定します。
    ''' </summary>
    ''' <value>キー</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property Key() As String
        Get
            Return Me._key
        End Get
        Set(ByVal value As String)
            ' Each write is copied to DrawUnit.DrawKey when a unit is attached. A key set while
            ' DrawUnit is Nothing never reaches a unit attached later, because the DrawUnit setter
            ' does not re-send it.
            Me._key = value
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.DrawKey = value
        End Set
    End Property
    Private _key As String

    ''' <summary>
    ''' ユニット種別を取得または設定します。
    ''' </summary>
    ''' <value>ユニット種別</value>
    ''' <history>
    ''' 2009/08/30　新規作成
    ''' 2010/12/10　アイコン画像の設定処理を削除（生成化）
    ''' 2010/12/21　TAG設定処理を削除（生成化）
    ''' </history>
    Public Property Type() As DataType
        Get
            Return Me._type
        End Get
        Set(ByVal value As DataType)
            Me._type = value
        End Set
    End Property
    Private _type As DataType

    ''' <summary>
    ''' 番号を取得または設定します。
    ''' </summary>
    ''' <value>番号</value>
    ''' <history>2009/12/14　新規作成</history>
    Public Property No() As Integer
        Get
            Return Me._no
        End Get
        Set(ByVal value As Integer)
            Me._no = value
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.No = value
        End Set
    End Property
    Private _no As Integer

    ''' <summary>
    ''' 親ユニットを取得または設定します。
    ''' </summary>
    ''' <value>親ユニット</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property Parent() As DrawItemEntity
        Get
            Return Me._parent
        End Get
        Set(ByVal value As DrawItemEntity)
            ' The parent key is written to the unit only when both the unit and the new parent
            ' exist. Setting Parent to Nothing leaves the unit's previous DrawParentKey in place.
            Me._parent = value
            If Not Me.DrawUnit Is Nothing And Not value Is Nothing _
             Then Me.DrawUnit.DrawParentKey = value.Key
        End Set
    End Property
    Private _parent As DrawItemEntity

    ''' <summary>
    ''' インデックス番号を取得または設定します。
    ''' </summary>
    ''' <value>インデックス番号</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property Index() As Integer
        Get
            Return Me._index
        End Get
        Set(ByVal value As Integer)
            Me._index = value
            ' Copied onto the unit as ChildIndex.
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.ChildIndex = value
        End Set
    End Property
    Private _index As Integer

    ''' <summary>
    ''' 列番号を取得または設定します。
    ''' </summary>
    ''' <value>列番号</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property Column() As Integer
        Get
            Return Me._column
        End Get
        Set(ByVal value As Integer)
            Me._column = value
            If Not Me.DrawUnit Is Nothing Then
                Me.DrawUnit.Column = value
            End If
        End Set
    End Property
    Private _column As Integer

    ''' <summary>
    ''' 行番号を取得または設定します。
    ''' </summary>
    ''' <value>行番号</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property Row() As Integer
        Get
            Return Me._row
        End Get
        Set(ByVal value As Integer)
            Me._row = value
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.Row = value
        End Set
    End Property
    Private _row As Integer

    ''' <summary>
    ''' 配管・配線図上の列を取得します。
    ''' </summary>
    ''' <value>配管・配線図上の列番号</value>
    ''' <history>2010/01/05　新規作成</history>
    Public ReadOnly Property DrawColumn() As Integer
        Get
            ' Adds the unit's OffsetColumn; with no unit attached, the plain Column is returned.
            If Me.DrawUnit Is Nothing Then Return Me.Column
            Return Me.Column + DrawUnit.OffsetColumn
        End Get
    End Property

    ''' <summary>
    ''' 配管・配線図上の行を取得します。
    ''' </summary>
    ''' <value>配管・配線図上の行番号</value>
    ''' <history>2010/01/05　新規作成</history>
    Public ReadOnly Property DrawRow() As Integer
        Get
            ' No offset applies to rows, so this always equals Row.
            Return Me.Row
        End Get
    End Property

    ''' <summary>
    ''' ソート用キー(列順/行降順)を取得します。
    ''' </summary>
    ''' <history>2010/08/20　新規作成</history>
    Public ReadOnly Property SortKey() As String
        Get
            ' The column is padded to three digits, then 9999 − Row is appended. String order then
            ' gives ascending column and, within a column, descending row. For example, Column 5
            ' and Row 2 give "005_9997", while Row 10 gives "005_9989", which sorts first. This
            ' holds only while Column stays within 0–999 and Row within 0–8999, which keeps both
            ' parts at a fixed width.
            Return String.Format("{0:D3}_{1:D3}", Me.Column, 9999 - Me.Row)
        End Get
    End Property

    ''' <summary>
    ''' 配管長を取得または設定します。
    ''' </summary>
    ''' <value>配管長</value>
    ''' <history>2009/08/30　新規作成</history>
    Public Property ActualPipeLength() As Double
        Get
            Return Me._actualPipeLength
        End Get
        Set(ByVal value As Double)
            Me._actualPipeLength = value
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.ActualPipeLength = value
        End Set
    End Property
    Private _actualPipeLength As Double

    ''' <summary>
    ''' 相当管長を取得または設定します。
    ''' </summary>
    ''' <value>相当管長</value>
    ''' <history>2009/08/30　新規作成</history>
    Public Property EquivalentPipeLength() As Double
        Get
            Return Me._equivalentPipeLength
        End Get
        Set(ByVal value As Double)
            Me._equivalentPipeLength = value
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.EquivalentPipeLength = value
        End Set
    End Property
    Private _equivalentPipeLength As Double

    ''' <summary>
    ''' ガス管長を取得または設定します。
    ''' </summary>
    ''' <value>ガス管長</value>
    ''' <history>2009/09/14　新規作成</history>
    Public Property GasPipe() As Double
        Get
            Return Me._gasPipe
        End Get
        Set(ByVal value As Double)
            ' Gas, liquid and discharge values live on this node only; unlike the lengths above,
            ' they are not written to DrawUnit. Clear resets gas and liquid to 0 but leaves
            ' DischargePipe as it is.
            Me._gasPipe = value
        End Set
    End Property
    Private _gasPipe As Double

    ''' <summary>
    ''' 液管長を取得または設定します。
    ''' </summary>
    ''' <value>液管長</value>
    ''' <history>2009/09/14　新規作成</history>
    Public Property LiquidPipe() As Double
        Get
            Return Me._liquidPipe
        End Get
        Set(ByVal value As Double)
            Me._liquidPipe = value
        End Set
    End Property
    Private _liquidPipe As Double

    ''' <summary>
    ''' 吐出管を取得または設定します。
    ''' </summary>
    ''' <value>吐出管</value>
    ''' <history>2009/10/05　新規作成</history>
    Public Property DischargePipe() As Double
        Get
            Return Me._dischargePipe
        End Get
        Set(ByVal value As Double)
            Me._dischargePipe = value
        End Set
    End Property
    Private _dischargePipe As Double

#Region " BTLv2 Requirements "
    ''' <summary>
    ''' 容量Noを取得または設定します#IUnitへの設定を伴います。
    ''' </summary>
    ''' <value>容量No</value>
    ''' <history>2010/12/10　新規作成</history>
    Public Property CapacityNo() As Integer
        Get
            ' The getter reads the attached unit and returns 0 when there is none; _capacityNo is
            ' only written, never read here.
            If Me.DrawUnit IsNot Nothing Then
                Return Me.DrawUnit.CapacityNo
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            ' Writes the backing field and, when a unit is attached, the unit's CapacityNo as
            ' well.
            Me._capacityNo = value
            If Me._drawUnit IsNot Nothing Then
                Me._drawUnit.CapacityNo = value
            End If
        End Set
    End Property
    Private _capacityNo As Integer

    ''' <summary>
    ''' 容量名を取得します。
    ''' </summary>
    ''' <history>2011/01/11　新規作成</history>
    Public ReadOnly Property CapacityName() As String
        Get
            ' Returns an empty string when no unit is attached.
            If Me.DrawUnit IsNot Nothing Then
                Return Me.DrawUnit.CapacityName
            Else
                Return String.Empty
            End If
        End Get
    End Property
#End Region
    ''' <summary>
    ''' 自身のユニット情報を取得または設定します。
    ''' </summary>
    ''' <value>自身のユニット情報</value>
    ''' <history>2009/08/26　新規作成</history>
    Public Property DrawUnit() As Entity.IUnit
        Get
            Return Me._drawUnit
        End Get
        Set(ByVal value As Entity.IUnit)
            Me._drawUnit = value
            ' Attaching a unit stamps it with the outdoor number given to the constructor. No
            ' other node state is pushed here, so Key, No and position must be set again
            ' afterwards, as SetUnit does.
            If Me._drawUnit IsNot Nothing Then
                '出力中の室外機番号を設定
                Me._drawUnit.DrawOutdoorUnitNo = Me._drawOutdoorUnitNo
            End If
        End Set
    End Property
    Private _drawUnit As Entity.IUnit
    Private _drawOutdoorUnitNo As Integer

    ''' <summary>
    ''' すべての子ユニットを取得します。
    ''' </summary>
    ''' <value>子ユニット</value>
    ''' <history>2009/08/26　新規作成</history>
    Public ReadOnly Property Children() As IEnumerable(Of DrawItemEntity)
        Get
            ' Returns the live list typed as IEnumerable, so changes made by the add and remove
            ' methods show up in it at once. Changing the list while a For Each is enumerating it
            ' throws InvalidOperationException.
            Return Me._children
        End Get
    End Property
    Private _children As Generic.List(Of DrawItemEntity)

    ''' <summary>
    ''' 子ユニットを取得または設定します。
    ''' </summary>
    ''' <value>子ユニット</value>
    ''' <history>2009/09/03　新規作成</history>
    Default Public Property Child(ByVal index As Integer) As DrawItemEntity
        Get
            ' Indexed by list position, not by the Index property; an out-of-range position throws
            ' ArgumentOutOfRangeException. Replacing an entry does not set the new child's Parent
            ' or Index.
            Return Me._children(index)
        End Get
        Set(ByVal value As DrawItemEntity)
            Me._children(index) = value
        End Set
    End Property

    ''' <summary>
    ''' 子ユニットの数を取得します。
    ''' </summary>
    ''' <value>子ユニットの数</value>
    ''' <history>2009/09/03　新規作成</history>
    Public ReadOnly Property ChildrenCount() As Integer
        Get
            Return Me._children.Count
        End Get
    End Property

    ''' <summary>
    ''' 下位階層の最大出力数を取得または設定します。
    ''' </summary>
    ''' <value>階層数</value>
    ''' <history>2009/10/02　新規作成</history>
    Public Property MaxChildrenCount() As Integer
        Get
            Return Me._maxChildrenCount
        End Get
        Set(ByVal value As Integer)
            Me._maxChildrenCount = value
            ' Copied onto the unit as Branch. SetPosition and the free-slot scans read the local
            ' value.
            If Not Me.DrawUnit Is Nothing Then Me.DrawUnit.Branch = value
        End Set
    End Property
    Private _maxChildrenCount As Integer

    ''' <summary>
    ''' 一番最後の子ユニットを取得します。
    ''' </summary>
    ''' <value>一番最後の子ユニット</value>
    ''' <history>2009/10/07　新規作成</history>
    Public ReadOnly Property LastChild() As DrawItemEntity
        Get
            ' Throws ArgumentOutOfRangeException when there are no children.
            Return Me._children(Me._children.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' 子ユニットに空きがある場合にTrue
    ''' </summary>
    ''' <history>2010/08/17　新規作成</history>
    Public ReadOnly Property IsAvailableChildIndex() As Boolean
        Get
            '指定された分枝数で回す
            For i As Integer = 0 To MaxChildrenCount - 1
                Dim hasIndex As Boolean = False
                '対象インデックスが既存かを判断する
                For Each child As DrawItemEntity In Me._children
                    ' Looks for a slot number from 0 to MaxChildrenCount − 1 that no child's Index
                    ' uses. For example, MaxChildrenCount 3 with children at Index 0 and 2 gives
                    ' True, because slot 1 is free. With MaxChildrenCount 0 or less the loop does
                    ' not run and the result is False.
                    hasIndex = hasIndex OrElse child.Index = i
                Next
                '対象インデックスが存在しない場合は空きありと判断
                If Not hasIndex Then Return True
            Next
            '空きがない場合
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 子ユニットの空きインデックスを取得します。
    ''' </summary>
    ''' <history>2010/08/17　新規作成</history>
    Public ReadOnly Property AvailableChildIndex() As Integer
        Get
            '指定された分枝数で回す
            For i As Integer = 0 To MaxChildrenCount - 1
                Dim hasIndex As Boolean = False
                '対象インデックスが既存かを判断する
                For Each child As DrawItemEntity In Me._children
                    ' Same scan as IsAvailableChildIndex, but it returns the slot number, 1 in
                    ' that example. When every slot is taken it throws
                    ' NotAvailableChildIndexException, so check IsAvailableChildIndex first, as
                    ' AddChild does.
                    hasIndex = hasIndex OrElse child.Index = i
                Next
                '対象インデックスが存在しない場合は可能なインデックスを返す
                If Not hasIndex Then Return i
            Next
            '空きがない場合は例外を返す
            Throw New NotAvailableChildIndexException("空きがありません")
        End Get
    End Property

    ''' <summary>
    ''' 注意：一時処理用（切り替えボックスに長配管があるか保持する）
    ''' </summary>
    ''' <history>2010/09/28　新規作成</history>
    Public Property HasLongPipe() As Boolean
        Get
            Return Me._hasLongPipe
        End Get
        Set(ByVal value As Boolean)
            ' Copied to the unit. SetUnit carries this value over when a node's unit is replaced.
            Me._hasLongPipe = value
            If Me.DrawUnit IsNot Nothing Then
                Me.DrawUnit.HasLongPipe = value
            End If
        End Set
    End Property
    Private _hasLongPipe As Boolean

    ''' <summary>
    ''' 左下のユニット所要動力を保持します。
    ''' </summary>
    ''' <history>2010/12/09　新規作成</history>
    Public Property TotalMainPower() As Double
        Get
            Return Me._TotalMainPower
        End Get
        Set(ByVal value As Double)
            ' Held on this node only: it is not written to DrawUnit, and Clear does not reset it.
            Me._TotalMainPower = value
        End Set
    End Property
    Private _TotalMainPower As Double

    ''' <summary>
    ''' 指定されたタイプの画像ファイルパスをDrawUnit.ImageFileから取得します。
    ''' </summary>
    ''' <param name="format">画像種別</param>
    ''' <history>2011/01/31　新規作成</history>
    Public ReadOnly Property ImageFile(ByVal format As ImageFormat) As String
        Get
            If Me.DrawUnit Is Nothing Then
                Return String.Empty
            Else
                ' Reads the unit's default indexed property for the requested format. Returns an
                ' empty string when no unit is attached.
                Return Me.DrawUnit(format)
            End If
        End Get
    End Property

    ''' <summary>
    ''' 最初のユニットになれる場合にTrue
    ''' </summary>
    ''' <history>2011/09/07　新規作成</history>
    Public ReadOnly Property CanBecomeFirst() As Boolean
        Get
            If Me._drawUnit IsNot Nothing Then
                ' False when no unit is attached; otherwise the unit's own value is returned.
                Return Me._drawUnit.CanBecomeFirst
            End If
            Return False
        End Get
    End Property
#End Region

End Class

''' <summary>
''' 子ユニットに空きがない場合にスローします。
''' </summary>
''' <history>2010/08/17　新規作成</history>
Public Class NotAvailableChildIndexException
    Inherits ApplicationException

    ''' <summary>
    ''' The three usual exception constructors, each passing straight to ApplicationException.
    ''' AvailableChildIndex uses the message overload.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
#End Region

#Region " DrawLayerEntity "
''' <summary>
''' 配置階層情報を表します。
''' </summary>
''' <history>2009/09/08　新規作成</history>
Public Class DrawLayerEntity

#Region " Constructors "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="level">階層番号</param>
    ''' <history>2009/09/08　新規作成</history>
    Public Sub New(ByVal level As Integer)
        ' Level is fixed at construction, and the item list starts empty.
        Me._level = level
        Me._items = New Generic.List(Of DrawItemEntity)()
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' 機器を追加します。
    ''' </summary>
    ''' <param name="item">追加機器</param>
    ''' <history>2009/09/08　新規作成</history>
    Public Sub Add(ByVal item As DrawItemEntity)
        Me._items.Add(item)
    End Sub

    ''' <summary>
    ''' 機器を削除します。
    ''' </summary>
    ''' <param name="key">キー</param>
    ''' <history>2009/09/08　新規作成</history>
    Public Sub Remove(ByVal key As String)
        Dim tmpItems As New Generic.List(Of DrawItemEntity)()
        For i As Integer = 0 To Me._items.Count - 1
            ' Copies every item whose Key differs into a new list, so all items with the key are
            ' removed. The list is replaced rather than edited, so a sequence taken from Items
            ' before this call keeps the old contents.
            If Me._items(i).Key <> key Then tmpItems.Add(Me._items(i))
        Next
        Me._items = tmpItems
    End Sub

    ''' <summary>
    ''' 空の場合にTrue
    ''' </summary>
    ''' <returns>対象に機器がない場合にTrueを返す</returns>
    ''' <history>2009/09/08　新規作成</history>
    Public Function IsEmpty() As Boolean
        Return Me._items.Count = 0
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' 階層番号を取得します。
    ''' </summary>
    ''' <value>階層番号</value>
    ''' <history>2009/09/08　新規作成</history>
    Public ReadOnly Property Level() As Integer
        Get
            Return Me._level
        End Get
    End Property
    Private _level As Integer

    ''' <summary>
    ''' 機器情報を取得します。
    ''' </summary>
    ''' <value>機器情報</value>
    ''' <history>2009/09/08　新規作成</history>
    Public ReadOnly Property Items() As IEnumerable(Of DrawItemEntity)
        Get
            ' Returns the current list object; after Remove, read Items again to see the change.
            Return Me._items
        End Get
    End Property
    Private _items As Generic.List(Of DrawItemEntity)

    ''' <summary>
    ''' 機器情報を取得します。
    ''' </summary>
    ''' <param name="index">インデックス</param>
    ''' <returns>対象機器情報</returns>
    ''' <history>2009/09/11　新規作成</history>
    Default Public ReadOnly Property Item(ByVal index As Integer) As DrawItemEntity
        Get
            ' Indexed by position in the current list; an out-of-range index throws
            ' ArgumentOutOfRangeException.
            Return Me._items(index)
        End Get
    End Property
#End Region

End Class
#End Region

#Region " BluePrintStatus "
''' <summary>
''' 青焼き図作成時の情報を格納する
''' </summary>
''' <history>2009/10/29　新規作成</history>
Public Class BluePrintStatus

#Region " Constructors "
    ''' <summary>
    ''' 新しいインスタンスを初期化します。
    ''' </summary>
    ''' <history>
    ''' 2009/10/29　新規作成
    ''' 2012/04/05　IsCompletedフラグの初期化（処理未使用化のため）
    ''' </history>
    Public Sub New(ByVal maxColumn As Integer)
        Me._indoorCountPosition = New DesignPosition()
        Me._indoorImagePositions = New ImagePositionCollection()

        Me._jointCountPosition = New DesignPosition()
        Me._jointImagePosition = New ImagePositionCollection()

        Me._fsUnitCountPosition = New DesignPosition()
        Me._fsUnitImagePosition = New ImagePositionCollection()

        'インスタンス変数の初期化
        Me._indoorCountPosition = New DesignPosition()
        ' Only the indoor count position receives maxColumn. AlignIndoorHigh uses it as the number
        ' of columns to scan in each row.
        With Me._indoorCountPosition
            .MaxColumn = maxColumn
        End With
        Me._indoorImagePositions = New ImagePositionCollection()

        Me._jointCountPosition = New DesignPosition()
        Me._jointImagePosition = New ImagePositionCollection()
        Me._fsUnitCountPosition = New DesignPosition()
        Me._fsUnitImagePosition = New ImagePositionCollection()

        '文字列情報の初期化
        Me._prevIndoor = Nothing
        ' Both indoor references start as Nothing, and Drawn starts at the default DataType value
        ' until the blueprint code sets them.
        Me._nextIndoor = Nothing

        '状況フラグの初期化
        Me._drawn = Nothing
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' 室内機情報の座標を設定します。
    ''' </summary>
    ''' <param name="column">設定列</param>
    ''' <param name="row">設定行</param>
    ''' <history>2009/10/29　新規作成</history>
    Public Sub SetIndoorPosition(ByVal column As Integer, ByVal row As Integer)
        ' AlignIndoorHigh reads the Row set here as the number of indoor rows to align.
        Me._indoorCountPosition.Column = column
        Me._indoorCountPosition.Row = row
    End Sub

    ''' <summary>
    ''' ジョイントの座標を設定します。
    ''' </summary>
    ''' <param name="column">設定列</param>
    ''' <param name="row">設定行</param>
    ''' <history>2009/10/29　新規作成</history>
    Public Sub SetJointPosition(ByVal column As Integer, ByVal row As Integer)
        Me._jointCountPosition.Column = column
        Me._jointCountPosition.Row = row
    End Sub

    ''' <summary>
    ''' 切り替えボックスの座標を設定します。
    ''' </summary>
    ''' <param name="column">設定列</param>
    ''' <param name="row">設定行</param>
    ''' <history>2009/10/29　新規作成</history>
    Public Sub SetFSUnitPosition(ByVal column As Integer, ByVal row As Integer)
        Me._fsUnitCountPosition.Column = column
        Me._fsUnitCountPosition.Row = row
    End Sub

    ''' <summary>
    ''' 室内機の列を揃える
    ''' </summary>
    ''' <history>2010/04/19　新規作成</history>
    Public Sub AlignIndoorHigh()
        '室内機のない階があった場合に最高値を取得できない問題に対処
        For i As Integer = 0 To Me._indoorCountPosition.Row - 1
            ' For each row from 0 to Row − 1, the largest Y across columns 0 to MaxColumn − 1 is
            ' found, and then every column in that row is given it. For example, Ys of 10, 25 and
            ' 0 all become 25. maxTop starts at 0, so a row whose Ys are all 0 or less ends up at
            ' 0.
            Dim maxTop As Integer = 0
            For j As Integer = 0 To Me._indoorCountPosition.MaxColumn - 1
                Dim imgPos As ImagePositionEntity
                imgPos = Me._indoorImagePositions.GetImagePosition(j, i)
                If maxTop < imgPos.Y Then maxTop = imgPos.Y
            Next
            For j As Integer = 0 To Me._indoorCountPosition.MaxColumn - 1
                ' The write goes through the object returned by GetImagePosition, so it takes
                ' effect only if that object is the one held in the collection.
                Me._indoorImagePositions.GetImagePosition(j, i).Y = maxTop
            Next
        Next
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' 室内機前面の情報を取得または設定します。
    ''' </summary>
    ''' <value>室内機前面の情報</value>
    ''' <history>2009/10/29　新規作成</history>
    Public Property PrevIndoor() As Entity.IndoorDetails
        Get
            Return Me._prevIndoor
        End Get
        Set(ByVal value As Entity.IndoorDetails)
            Me._prevIndoor = value
        End Set
    End Property
    Private _prevIndoor As Entity.IndoorDetails

    ''' <summary>
    ''' 室内機後面の情報を取得または設定します。
    ''' </summary>
    ''' <value>室内機後面の情報</value>
    ''' <history>2009/10/29　新規作成</history>
    Public Property NextIndoor() As Entity.IndoorDetails
        Get
            Return Me._nextIndoor
        End Get
        Set(ByVal value As Entity.IndoorDetails)
            Me._nextIndoor = value
        End Set
    End Property
    Private _nextIndoor As Entity.IndoorDetails

    ''' <summary>
    ''' 室内機情報の座標を取得します。
    ''' </summary>
    ''' <value>室内機情報の座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property IndoorCountPosition() As DesignPosition
        Get
            Return Me._indoorCountPosition
        End Get
    End Property
    Private _indoorCountPosition As DesignPosition

    ''' <summary>
    ''' 室内機の画像の座標を取得します。
    ''' </summary>
    ''' <value>室内機の画像の座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property IndoorImagePositions() As ImagePositionCollection
        Get
            Return Me._indoorImagePositions
        End Get
    End Property
    Private _indoorImagePositions As ImagePositionCollection

    ''' <summary>
    ''' ジョイントの座標を取得します。
    ''' </summary>
    ''' <value>ジョイントの座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property JointCountPosition() As DesignPosition
        Get
            Return Me._jointCountPosition
        End Get
    End Property
    Private _jointCountPosition As DesignPosition

    ''' <summary>
    ''' ジョイントの画像の座標を取得します。
    ''' </summary>
    ''' <value>ジョイントの画像の座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property JointImagePosition() As ImagePositionCollection
        Get
            Return Me._jointImagePosition
        End Get
    End Property
    Private _jointImagePosition As ImagePositionCollection

    ''' <summary>
    ''' 切り替えボックスの座標を取得します。
    ''' </summary>
    ''' <value>切り替えボックスの座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property FSUnitCountPosition() As DesignPosition
        Get
            Return Me._fsUnitCountPosition
        End Get
    End Property
    Private _fsUnitCountPosition As DesignPosition

    ''' <summary>
    ''' 切り替えボックスの画像の座標を取得します。
    ''' </summary>
    ''' <value>切り替えボックスの画像の座標</value>
    ''' <history>2009/10/29　新規作成</history>
    Public ReadOnly Property FSUnitImagePosition() As ImagePositionCollection
        Get
            Return Me._fsUnitImagePosition
        End Get
    End Property
    Private _fsUnitImagePosition As ImagePositionCollection

    ''' <summary>
    ''' 状況を表すフラグを取得または設定します。
    ''' </summary>
    ''' <value>状況を表すフラグ</value>
    ''' <history>2011/09/29　切り替えボックス/アームからジョイントの配置時に新規作成</history>
    Public Property Drawn() As DataType
        Get
            Return Me._drawn
        End Get
        Set(ByVal value As DataType)
            Me._drawn = value
        End Set
    End Property
    Private _drawn As DataType

#End Region

End Class
#End Region

#Region " PointCollection "
''' <summary>
''' Pointのコレクションを表します。
''' </summary>
''' <history>2010/06/21　新規作成</history>
Public Class PointCollection
    Inherits GenericCollection(Of Point)

#Region " Constructors "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <history>2010/06/21　新規作成</history>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="collection">初期設定情報</param>
    ''' <history>2010/06/21　新規作成</history>
    Public Sub New(ByVal collection As IEnumerable(Of Point))
        ' Starts the collection with the given points.
        MyBase.New(collection)
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' コレクションに追加します。
    ''' </summary>
    ''' <param name="x">X座標</param>
    ''' <param name="y">Y座標</param>
    ''' <history>2010/06/21　新規作成</history>
    Public Overloads Sub Add(ByVal x As Integer, ByVal y As Integer)
        ' Builds a Point from the two coordinates and adds it through the base Add.
        Me.Add(New Point(x, y))
    End Sub

    ''' <summary>
    ''' 全ての座標をオフセットする
    ''' </summary>
    ''' <param name="x">X座標</param>
    ''' <param name="y">Y座標</param>
    ''' <history>2013/03/25　新規作成</history>
    Public Overloads Sub Offset(ByVal x As Integer, ByVal y As Integer)
        ' Point is a structure, so each element is read, a shifted Point is built, and the result
        ' is written back by index; the stored element cannot be changed in place. For example,
        ' (3, 4) offset by (2, −1) becomes (5, 3).
        For Index As Integer = 0 To Me.Count - 1
            Dim original As Point = Me(Index)
            Dim movedD As Point = New Point(original.X + x, original.Y + y)
            Me(Index) = movedD
        Next
    End Sub
#End Region

End Class
#End Region
End Namespace
