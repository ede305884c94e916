' Keeps the drawable items of one system, numbered No, under string keys and also groups them into
' layers keyed by column. AddDrawItem builds a key when none is set, links the item to its parent
' and files it in its column's layer. RebuildPosition walks one layer and recomputes row and
' column for each item and its descendants, threading a shared row counter through SetChildPos.
' Since it can move items to new columns, RebuildLayer must run afterwards to regroup the layers,
' and also after RemoveDrawItem, which leaves the layers untouched.
Namespace Graphics
	''' <summary>
	''' 描画機器クラス
	''' </summary>
	''' <remarks></remarks>
	Public Class DrawObjectEntity

#Region "Consts"
		''' <summary>
		''' One letter per DataType, placed before the unit number to form item keys.
		''' </summary>
		Private Const CST_OUTDOOR As String = "O"
		Private Const CST_INDOOR As String = "I"
		Private Const CST_JOINT As String = "J"
		Private Const CST_DUMMY As String = "D"
		Private Const CST_FSUNIT As String = "F"
#End Region

#Region "Fields"
		Private _no As Integer
		''' <summary>
		''' Keyed as built by GetHashTableKey unless the item came with its own key, e.g. joint 3 is
		''' "J3".
		''' </summary>
		Private _drawItem As New Dictionary(Of String, DrawItemEntity)
		Private _drawLayer As New Dictionary(Of Integer, DrawLayerEntity)
		''' <summary>
		''' Row of the last item placed; SetChildPos gets it ByRef, so every level of the recursion
		''' advances the same counter.
		''' </summary>
		Private _currentRow As Integer
#End Region

#Region "Constructors"
		Public Sub New(unitNo As Integer)
			_no = unitNo
		End Sub
#End Region

#Region "Properties"
		''' <summary>
		''' 系統NO
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property No() As Integer
			Get
				Return _no
			End Get
			Set(value As Integer)
				_no = value
			End Set
		End Property

		''' <summary>
		''' 描画データ一覧(Get Only)
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property Items() As List(Of DrawItemEntity)
			Get
				' A new list on every read, so adding to it changes nothing here.
				Dim result As New List(Of DrawItemEntity)
				result.AddRange(_drawItem.Values)
				Return result
			End Get
		End Property

		''' <summary>
		''' 描画データ
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Default Public ReadOnly Property Items(ByVal key As String) As DrawItemEntity
			Get
				' Gives Nothing for an unknown key where the dictionary itself would throw.
				If Not _drawItem.ContainsKey(key) Then Return Nothing
				Return _drawItem(key)
			End Get
		End Property

		''' <summary>
		''' 列数
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property MaxColumn() As Integer
			Get
				' Starting at -1 makes an empty set give 0; columns 0 to 4 give 5.
				Dim result As Integer = -1
				For Each item As DrawItemEntity In _drawItem.Values
					If (item.Column > result) Then result = item.Column
				Next
				Return result + 1
			End Get
		End Property

		''' <summary>
		''' 行数
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property MaxRow() As Integer
			Get
				Dim result As Integer = -1
				For Each item As DrawItemEntity In _drawItem.Values
					If (item.Row > result) Then result = item.Row
				Next
				Return result + 1
			End Get
		End Property

		''' <summary>
		''' 描画データ群
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property DrawItem() As Dictionary(Of String, DrawItemEntity)
			Get
				Return _drawItem
			End Get
		End Property

		''' <summary>
		''' 描画データ群
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public ReadOnly Property DrawLayer() As Dictionary(Of Integer, DrawLayerEntity)
			Get
				Return _drawLayer
			End Get
		End Property
#End Region

#Region "Methods"
		''' <summary>
		''' 描画データ追加
		''' </summary>
		''' <param name="item"></param>
		''' <remarks></remarks>
		Public Function AddDrawItem(ByVal item As DrawItemEntity) As Integer
			' A key is only generated when blank; Dictionary.Add throws if the key already exists,
			' so adding the same type and number twice fails.
			If String.IsNullOrEmpty(item.Key) Then
				item.Key = GetHashTableKey(item.Type, item.No)
			End If
			_drawItem.Add(item.Key, item)
			''続いて機器情報のリストに登録
			If (item.Parent IsNot Nothing) Then item.Parent.SetChildItem(item)
			'続いてレイヤーを作成しているもの
			Dim layer As DrawLayerEntity
			' The layer number equals the column, so each column has at most one layer.
			If (Not _drawLayer.ContainsKey(item.Column)) Then
				Dim new_layer As New DrawLayerEntity
				new_layer.Layer = item.Column
				_drawLayer.Add(new_layer.Layer, new_layer)
			End If
			layer = _drawLayer(item.Column)
			layer.Add(item)
			Return item.No
		End Function

		''' <summary>
		''' 機器を追加してから、レイアウト位置を再設定する
		''' </summary>
		''' <param name="row"></param>
		''' <param name="item"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Private Function SetChildPos(ByRef row As Integer, item As DrawItemEntity) As Boolean
			''行番号を再設定
			If (item.Parent.Type = DataType.Joint AndAlso item.Parent.MaxChildCount = 2 AndAlso item.Index = 0) OrElse (item.Parent.Type = DataType.FSUnit) Then
				'分歧マルチ下に複数が接続可能な場合の最初の機種と、FSユニット下は、親と同じ行に
				item.Row = row
			Else
				' Later children drop one row below the last row used, which may be below the
				' previous sibling's whole subtree. E.g. joint at row 2 with two slots: child 0
				' takes row 2, its joint child takes row 3, so child 1 takes row 4.
				item.Row = row + 1
			End If
			' Passes the row back so the caller and the next sibling continue from here.
			row = item.Row
			''列番号を再設定
			item.Column = item.Parent.Column + 1
			' Only joints and FS units carry children, so the recursion stops at every other type.
			If item.Type = DataType.Joint Or item.Type = DataType.FSUnit Then
				For i As Integer = 0 To item.Children.Count - 1
					SetChildPos(row, item(i))
				Next
			End If
			' Always False; RebuildPosition ignores the result.
			Return False
		End Function

		''' <summary>
		''' 描画データを削除
		''' </summary>
		''' <param name="key"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function RemoveDrawItem(ByVal key As String) As Boolean
			' An unknown key changes nothing and gives False.
			If Not _drawItem.ContainsKey(key) Then Return False
			''チェックを行う
			Dim item As DrawItemEntity = _drawItem(key)
			item.ClearUnitDataInfo()
			_drawItem.Remove(key)
			''取り除く処理
			Return True
		End Function

		''' <summary>
		''' 再配置処理
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function RebuildPosition() As Boolean
			' Layer 1 holds the items directly under the top column, so this repositions
			' everything below it.
			Return RebuildPosition(1)
		End Function
		''' <summary>
		''' 再配置処理
		''' </summary>
		''' <param name="startRow"></param>
		''' <returns></returns>
		''' <remarks></remarks>
    Public Function RebuildPosition(ByVal startRow As Integer) As Boolean
      ' The counter restarts only from the first layer; starting deeper keeps the row reached by
      ' the previous call.
      If startRow <= 1 Then _currentRow = 0
			' With no layer at that column nothing is moved, yet True is still returned.
			If _drawLayer.ContainsKey(startRow) Then
				Dim layer As DrawLayerEntity = _drawLayer(startRow)
				'最初のレイアウト位置が変わっている件から、位置を再設定
				'前の層については、そのままでよい
				For i As Integer = 0 To layer.Items.Length - 1
					Dim item As DrawItemEntity = layer(i)
					' SetChildPos reads item.Parent, so every item in the start layer must have a
					' parent.
					SetChildPos(_currentRow, item)
				Next
				startRow += 1
			End If
			Return True
    End Function

		  Public Sub RebuildLayer()
      ' Built from scratch from current Column values, which RebuildPosition may have changed.
      _drawLayer.Clear()
      Dim layer As DrawLayerEntity
      Dim noneJoint As DrawItemEntity
			For Each noneJoint In _drawItem.Values
				layer = Nothing
				If Not _drawLayer.TryGetValue(noneJoint.Column, layer) Then
					layer = New DrawLayerEntity(noneJoint.Column)
					_drawLayer.Add(layer.Layer, layer)
				End If
				layer.Add(noneJoint)
			Next
		End Sub

		''' <summary>
		''' Finds only items stored under the generated key, not those added with a custom key.
		''' </summary>
		Public Function IsDrawnItem(dataType As DataType, unitNo As Integer) As Boolean
			Dim key As String = GetHashTableKey(dataType, unitNo)
			Return _drawItem.ContainsKey(key)
		End Function

		''' <summary>
		''' Types without a case give Nothing.
		''' </summary>
		Public Shared Function Prefix(dataType As DataType) As String
			Select Case dataType
				Case DataType.Outdoor
					Return CST_OUTDOOR
				Case DataType.Indoor
					Return CST_INDOOR
				Case DataType.Joint
					Return CST_JOINT
				Case DataType.FSUnit
					Return CST_FSUNIT
				Case DataType.Dummy
					Return CST_DUMMY
				Case Else
					Return Nothing
			End Select
		End Function

		''' <summary>
		''' E.g. Outdoor and 5 give "O5".
		''' </summary>
		Public Shared Function GetHashTableKey(dataType As DataType, unitNo As Integer) As String
			Return Prefix(dataType) & unitNo
		End Function

#End Region

	End Class
End Namespace
