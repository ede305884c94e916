' Keeps the drawing parts of one system in two dictionaries: items keyed by a type prefix plus
' unit number, and layers keyed by column. AddDrawItem is the path that keeps both in step: it
' makes a key if none is set, stores the item, links it to its parent and files it under the layer
' for its column. The low-level AddItem, RemoveItem, AddLayer and RemoveLayer each touch only one
' dictionary, so a caller using them must keep the other consistent. After items move,
' RebuildLayer regroups them from their current columns, and OffsetItem does this itself.
Imports Midarel.St.EnumType
Imports VALRIVIA.Framework.DistributeEntity
Namespace Graphics
    Public Class DrawLineageEntity

        '=========================================================
        '
        ' クラス名：DrawLineageEntity
        ' 機能　　：描画情報を管理するクラス
        ' 備考　　：今まで資料が3つあった
        '           ・分岐名称一覧表　　　…枝番の順序
        '           ・流量計算書　　　　　…流量計算用情報
        '           ・流路系統図　　　　　…描画情報
        '           を一つの資料に集約する為、描画情報のほかに流量計算用情報を追加した。
        '           なお、分岐名称一覧表の出力は覚書1111に記載された定義で取得するように
        '           したので不要かもしれない。
        '           ツリーの構造は木構造で表す
        '
        '=========================================================
#Region "定数定義"

        '==========================================
        ' オブジェクト内ハッシュキーの接頭辞
        '==========================================
        Const CST_OUTDOOR As String = "O"
        ''' <summary>
        ''' GetHashTableKey joins each prefix to a unit number, so indoor unit 5 gets the key "I5"
        ''' and outdoor unit 5 gets "O5", which keeps different part types apart.
        ''' </summary>
        Const CST_INDOOR As String = "I"
        Const CST_JOINT As String = "J"
        Const CST_DUMMY As String = "D"
        '2111P03 13
        Const CST_FSUNIT As String = "F"

#End Region

#Region "内部変数"
        ':一系統単位に描画される部品を管理する添字（室外部品の番号)
        Private _no As Integer

        ':描画部品の情報 [Key:Indoor,Outdoor,Joint]
        Private _drawItem As Dictionary(Of String, DrawItemEntity)
        ''' <summary>
        ''' The key is the layer level, and AddDrawItem and RebuildLayer use each item's Column
        ''' value as that level, so one layer holds every item in one column.
        ''' </summary>
        Private _drawLayer As Dictionary(Of Integer, DrawLayerEntity)



#End Region

#Region "外部プロパティ"
        ''' <summary>
        ''' 一系統単位に描画される部品を管理する添字（室外部品の番号)
        ''' </summary>
        Public Property No() As Integer
            Get
                Return Me._no
            End Get
            Set(ByVal value As Integer)
                Me._no = value
            End Set
        End Property
        ''' <summary>
        ''' 描画部品情報
        ''' </summary>
        ''' 
        Public ReadOnly Property Items() As IEnumerable(Of DrawItemEntity)
            Get
                Return Me._drawItem.Values
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As DrawItemEntity
            Get
                ' Returns Nothing for an unknown key instead of throwing, so callers must check
                ' the result.
                Return If(_drawItem.ContainsKey(key), _drawItem.Item(key), Nothing)
            End Get
        End Property

        ''' <summary>
        ''' 描画構造情報
        ''' </summary>
        ''' 
        Public ReadOnly Property Layers() As IEnumerable(Of DrawLayerEntity)
            Get
                Return Me._drawLayer.Values
            End Get
        End Property

        Public ReadOnly Property Layer(ByVal level As Integer) As DrawLayerEntity
            Get
                ' Unlike Item, this throws KeyNotFoundException when no layer has this level, so
                ' check LayerExists first if the level may be missing.
                Layer = Me._drawLayer.Item(level)
            End Get
        End Property

        Public ReadOnly Property First() As DrawItemEntity
            Get
                ' Copies the values into a list and returns the first one in the dictionary's
                ' enumeration order, which .NET does not document as insertion order; an empty
                ' dictionary gives Nothing.
                Dim itemList As New List(Of DrawItemEntity)
                itemList.AddRange(_drawItem.Values)
                If itemList.Count = 0 Then Return Nothing
                Return itemList(0)
            End Get
        End Property
        ''' <summary>
        ''' 将来用-列の数
        ''' </summary>
        Public ReadOnly Property MaxColumn() As Integer
            Get
                ' Starting at -1 makes an empty set return 0; otherwise the result is the highest
                ' DrawColumn plus one, so columns 0, 2 and 3 give 4.
                MaxColumn = -1
                For Each entity As DrawItemEntity In _drawItem.Values
                    If MaxColumn < entity.DrawColumn Then MaxColumn = entity.DrawColumn
                Next
                Return MaxColumn + 1
            End Get
        End Property
        ''' <summary>
        ''' 将来用-行の数
        ''' </summary>
        Public ReadOnly Property MaxRow() As Integer
            Get
                ' Works the same way as MaxColumn: rows 0 and 5 give 6, and no items give 0.
                MaxRow = -1
                For Each entity As DrawItemEntity In _drawItem.Values
                    If MaxRow < entity.DrawRow Then MaxRow = entity.DrawRow
                Next
                Return MaxRow + 1
            End Get
        End Property

#End Region

#Region "内部プロパティ"


        Private ReadOnly Property DrawItem() As Dictionary(Of String, DrawItemEntity)
            Get
                Return Me._drawItem
            End Get
        End Property
        Private ReadOnly Property DrawLayer() As Dictionary(Of Integer, DrawLayerEntity)
            Get
                Return Me._drawLayer
            End Get
        End Property
#End Region

#Region "コンストラクタ"

        '=========================================================
        '
        ' サブルーチン名：New
        ' 機能　　　　　：クラスのインスタンスを初期化する。
        ' 返り値　　　　：LineageEntity.Newした結果のクラスの実体（インスタンス)
        ' 備考　　　　　：[引数]
        '               ： UnitNo […]一連番号
        '
        '=========================================================
        Public Sub New(ByVal unitNo As Integer)

            ' Both dictionaries are created only here, and every other member assumes they are not
            ' Nothing.
            _drawItem = New Dictionary(Of String, DrawItemEntity)
            _drawLayer = New Dictionary(Of Integer, DrawLayerEntity)
            Me.No = unitNo

        End Sub

#End Region

#Region "一般メソッド（外部）"

        '=========================================================
        '
        ' 機能名：AddDrawItem
        ' 機能　：描画部品を追加する
        ' 返り値：枝番
        ' 備考　：ハッシュキー
        '         => 部品リストと流量情報リストのハッシュキーは同一とする
        '
        '=========================================================
        Public Function AddDrawItem(ByVal item As DrawItemEntity) As Integer
            '2111P03 12

            '描画部品キーが設定されていない場合
            If String.IsNullOrEmpty(item.Key) Then

                ' Joint number 10003 gives "J10003"; a type that Prefix does not list gives
                ' Nothing, which VB's & treats as empty, so the key is just the number.
                item.Key = GetHashTableKey(item.Type, item.No)

            End If

            '描画部品情報を追加する。
            Me._drawItem.Add(item.Key, item)

            '親部品が存在する場合は親部品とリンクさせる
            If item.Parent IsNot Nothing Then
                ' Runs only after the dictionary Add has succeeded, so a duplicate key throws
                ' ArgumentException before the parent or any layer is changed.
                item.Parent.AddChild(item)
            End If

            '描画層が存在しない場合は新規に作成する。
            If (Not Me._drawLayer.ContainsKey(item.Column)) Then
                ' The new layer's Level is item.Column, so the Add below uses the same key that
                ' the ContainsKey check tested.
                Dim newLayer As New DrawLayerEntity(item.Column)
                Me._drawLayer.Add(newLayer.Level, newLayer)
            End If
            Me._drawLayer.Item(item.Column).Add(item)

            ' Returns the item's number, not its key.
            Return item.No

        End Function
        '=========================================================
        '
        ' 機能名：RemoveDrawItem
        ' 機能　：描画部品を削除する
        ' 返り値：True=削除　False=削除対象無し
        '
        '=========================================================
        Public Function RemoveDrawItem(ByVal key As String) As Boolean

            ' Only the item dictionary changes here; the item stays in its layer until RemoveChild
            ' or RebuildLayer takes it out.
            If Me._drawItem.ContainsKey(key) Then

                'リンクを含めたすべてのリンク解除
                Me._drawItem.Item(key).ClearUnit()


                Me._drawItem.Remove(key)
                Return True

            End If
            Return False

        End Function
        Public Function RebuildPosition() As Boolean

            ' Only layer 1, the root-side column, is walked, and each entity there gets start
            ' position 0; SetPosition decides how positions pass on from there.
            Dim Level As Integer = 1

            If Me._drawLayer.ContainsKey(Level) = False Then
                '根系統側に部品が何も無い
                Return True
            End If

            Dim barPosition As Integer = 0

            For Each entity As DrawItemEntity In Me._drawLayer.Item(Level).Items
                entity.SetPosition(barPosition)
            Next

            Return True

        End Function
        Public Sub RebuildLayer()

            ' Throws away every layer and regroups all items by their current Column, so items
            ' moved by Offset land in the right layer and columns that are now empty disappear.
            Me._drawLayer.Clear()

            For Each entity As DrawItemEntity In Me._drawItem.Values
                Dim layerEntity As DrawLayerEntity = Nothing
                If Me._drawLayer.TryGetValue(entity.Column, layerEntity) = False Then
                    layerEntity = New DrawLayerEntity(entity.Column)
                    Me._drawLayer.Add(layerEntity.Level, layerEntity)
                End If
                layerEntity.Add(entity)
            Next

        End Sub
        ''' <summary>
        ''' 描画対象済みの部品かどうかを取得します。
        ''' </summary>
        Public Function IsDrawnItem(ByVal dataType As DataType, ByVal unitNo As Integer) As Boolean

            ' Builds its key the same way as AddDrawItem, so it finds only items whose key was
            ' generated and not set by the caller.
            Dim key As String = GetHashTableKey(dataType, unitNo)
            Return _drawItem.ContainsKey(key)

        End Function

        '=========================================================
        '
        ' サブルーチン名：Clear
        ' 機能　　　　　：インスタンスを削除する
        '
        '=========================================================
        Public Sub Clear()
            Me._drawItem.Clear()
            Me._drawLayer.Clear()
        End Sub

        Public Sub AddItem(ByVal item As DrawItemEntity)
            ' Skips the parent link and layer filing that AddDrawItem does; a duplicate key
            ' throws.
            _drawItem.Add(item.Key, item)
        End Sub
        Public Function RemoveItem(ByVal drawKey As String) As Boolean
            Return _drawItem.Remove(drawKey)
        End Function
        Public Function ItemExists(ByVal drawKey As String) As Boolean
            Return _drawItem.ContainsKey(drawKey)
        End Function

        Public Sub AddLayer(ByVal item As DrawLayerEntity)
            ' A second layer with the same level throws ArgumentException.
            _drawLayer.Add(item.Level, item)
        End Sub
        Public Function RemoveLayer(ByVal level As Integer) As Boolean
            Return _drawLayer.Remove(level)
        End Function
        Public Function LayerExists(ByVal level As Integer) As Boolean
            Return _drawLayer.ContainsKey(level)
        End Function

        ''' <summary>
        ''' オブジェクトを移動させる
        ''' </summary>
        ''' <param name="rootKey">基点になるKeyNo</param>
        ''' <param name="offsetColumn">移動座標</param>
        ''' <param name="offsetRow">移動座標</param>
        Public Sub OffsetItem(ByVal rootKey As String, ByVal offsetColumn As Integer, ByVal offsetRow As Integer)
            ' rootKey must exist, because Item gives Nothing for an unknown key; the rebuild
            ' follows because the offset can change columns.
            Item(rootKey).Offset(offsetColumn, offsetRow)
            RebuildLayer()
        End Sub

        Public Sub RemoveChild(ByVal item As DrawItemEntity)

            ' Needs a non-null Parent and an existing layer for item.Column, since Layer throws
            ' for a missing level.
            item.Parent.RemoveChild(item.Key)

            Dim targetLayer As DrawLayerEntity = Layer(item.Column)
            targetLayer.Remove(item.Key)
            ' Drops the layer once its last item is gone, so Layers never yields an empty layer
            ' from this path.
            If targetLayer.IsEmpty Then
                RemoveLayer(targetLayer.Level)
            End If

            ' Comes last so ClearUnit can still reach the item by key and undo its remaining
            ' links.
            RemoveDrawItem(item.Key)

        End Sub

        ''' <summary>
        ''' 指定された部品型番の数を取得します。
        ''' </summary>
        Public Function GetTargetTypeCount(ByVal type As DataType) As Integer

            ' A linear count over all items; an absent type gives 0.
            GetTargetTypeCount = 0

            For Each entity As DrawItemEntity In Items
                If (entity.Type = type) Then GetTargetTypeCount += 1
            Next

        End Function

        ''' <summary>
        ''' 指定された部品型番の部品を取得します
        ''' </summary>
        Public Function GetTargetTypeItems(ByVal type As DataType) As IEnumerable(Of DrawItemEntity)
            ' The query is lazy, so each enumeration reads the items as they are then, including
            ' later adds and removals.
            Return From entity As DrawItemEntity In Items Where entity.Type = type
        End Function


#End Region

#Region "一般メソッド(内部)"
        ''' <summary>
        ''' 部品種別キーの接頭辞を取得します
        ''' </summary>
        Public Shared Function Prefix(ByVal dataType As DataType) As String
            ' An unlisted DataType returns Nothing, which gives a key with no prefix.
            Select Case dataType
                Case DataType.Outdoor
                    Return CST_OUTDOOR
                Case DataType.Indoor
                    Return CST_INDOOR
                Case DataType.Joint
                    Return CST_JOINT
                ',2111P03 14
                Case DataType.FSUnit
                    Return CST_FSUNIT
                Case DataType.Dummy
                    Return CST_DUMMY
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Outdoor with unitNo 12 gives "O12".
        ''' </summary>
        Public Shared Function GetHashTableKey(ByVal dataType As DataType, ByVal unitNo As Integer) As String
            Return Prefix(dataType) & unitNo
        End Function

#End Region

    End Class

End Namespace
