' Builds and runs an estimate grid listing the indoor units that can connect to one outdoor unit.
' Each visible indoor model gets a block of four rows (cooling, sensible cooling, heating,
' quantity), and each column is a capacity rank whose horsepower caption comes from the first
' model offering it. SetEquipment builds the blocks, SetValue then counts the outdoor's connected
' indoors into the quantity cells, and ChangeSheetStyle applies option-driven display. A quantity
' edit is checked by CheckQuantity and then applied by ChangeQuantity. ChangeQuantity creates or
' removes IndoorSetting records in Settings.ZoneSetting and connects or disconnects them through
' the shared OutdoorDetails. Value supplies the defaults written onto the outdoor and onto every
' indoor it creates or holds.
Imports System.Drawing
Imports System.Windows.Forms
Imports GrapeCity.Win.ElTabelle
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control

Namespace Sheets

    '**************************************************
    '*  室内機見積明細表出力クラス
    '**************************************************
    Public Class IndoorEstimateUnitEditor
        Inherits AbstractSheets

#Region "定数,静的フィールド"
        ''' <summary>
        ''' Indexes of the two column-header rows. SetCapacities matches capacities against the rank
        ''' row. Empty captions in the horsepower row make SetColumnVisible hide the column.
        ''' </summary>
        Public Class ColumnHeaderRows
            Public Const CapacityRank As Integer = 0
            Public Const Horsepower As Integer = 1
        End Class

        ''' <summary>
        ''' Row-header columns: CapacityName holds the four per-row captions of a block, and column
        ''' 1 is merged across the block to show the model name.
        ''' </summary>
        Public Class RowHeaderColumns
            Public Const CapacityName As Integer = 0
            Public Const ModelName As Integer = 1
        End Class

        ''' <summary>
        ''' Column 0 holds the merged model picture, which is why every data loop starts at column
        ''' 1.
        ''' </summary>
        Public Class Columns
            Public Const Image As Integer = 0
        End Class

        ''' <summary>
        ''' Offsets of the four rows inside a model block, counted from its top row; the code uses
        ''' the literals 0 to 3 and Mod 4 in the same sense.
        ''' </summary>
        Public Class OffsetIndex
            Public Const CoolingCapacity As Integer = 0         '冷房能力
            Public Const SensibleCapacity As Integer = 1        '冷房顕熱能力
            Public Const HeatingCapacity As Integer = 2         '暖房能力
            Public Const Quantity As Integer = 3                '台数
        End Class
#End Region

#Region "フィールド"
        ''' <summary>
        ''' Top-to-bottom order of the model blocks; a type gets a block only if IsVisibleType
        ''' accepts it.
        ''' </summary>
        Private ReadOnly ModelOrder() As ModelTypes = _
            {
                ModelTypes.UtSmall, ModelTypes.UtMedium, ModelTypes.UtLarge, ModelTypes.DeluxeMuti,
                ModelTypes.Slim4Way, ModelTypes.Slim2Way, ModelTypes.Multi, ModelTypes.SetFree,
                ModelTypes.EcoMulti, ModelTypes.SuperMulti, ModelTypes.PdAbove, ModelTypes.Module, ModelTypes.Paehu,
                ModelTypes.CityMulti, ModelTypes.PointMulti, ModelTypes.Pkfy, ModelTypes.CeilingConcealed,
                ModelTypes.CeilingEmbedded, ModelTypes.StandardFloor, ModelTypes.CeilingSlim, ModelTypes.Gaia,
                ModelTypes.Fdk, ModelTypes.CassetteSlimDuct, ModelTypes.Fds, ModelTypes.Cassette,
                ModelTypes.FdkAirCon, ModelTypes.Ceiling, ModelTypes.Fdfw, ModelTypes.Expo, ModelTypes.Exp
            }
        Private _equipment As EquipmentEntity
        Private _editOutdoor As OutdoorSetting
        ''' <summary>
        ''' Rebuilt each time EditOutdoor is assigned, so it always wraps the current outdoor;
        ''' connection, disconnection and capacity checks all go through it.
        ''' </summary>
        Private _outdoorDetails As OutdoorDetails
        ''' <summary>
        ''' Estimate values copied onto the outdoor defaults and onto each indoor created or already
        ''' connected.
        ''' </summary>
        Private _value As EstimateValue
        ''' <summary>
        ''' Supplies InputtableIndoorQuantity, the upper bound of every quantity editor.
        ''' </summary>
        Private _commonDefault As DefaultsEntity
        ''' <summary>
        ''' One dotted border shared by all quantity cells and reapplied by ChangeCellFormat.
        ''' </summary>
        Private _borderLine As New BorderLine(SystemColors.ControlLight, BorderLineStyle.Dotted)
#End Region

#Region "プロパティ"
        ''' <summary>対象の外機データ</summary>
        Public Property EditOutdoor() As OutdoorSetting
            Get
                Return _editOutdoor
            End Get
            Set(ByVal value As OutdoorSetting)
                ' Rejected because OutdoorDetails is built from it on the next line.
                If value Is Nothing Then Throw New ArgumentNullException("value")
                _editOutdoor = value
                ' Reads _equipment, so the constructor must assign _equipment before this setter
                ' runs.
                _outdoorDetails = New OutdoorDetails(EditOutdoor, Settings, _equipment)
            End Set
        End Property

        '項目値
        Public Property Value() As EstimateValue
            Get
                Return _value
            End Get
            Set(ByVal value As EstimateValue)
                ' Only a differing value is propagated; assigning an equal value leaves the
                ' outdoor defaults and connected indoors untouched.
                If _value <> value Then
                    _value = value
                    ' Writes the new values onto the outdoor defaults and then onto every
                    ' connected indoor.
                    SetConnectedValue()
                End If
            End Set
        End Property
#End Region

#Region "コンストラクタ"
        ''' <summary>基となるシートを指定してインスタンスを生成します.</summary>
        Public Sub New(ByVal baseSheet As SettingSheet, ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity, ByVal editOutdoor As OutdoorSetting)
            MyBase.New(baseSheet, settings)
            _equipment = equipment
            ' Goes through the property setter so the null check runs and _outdoorDetails is
            ' created with the equipment already set.
            Me.EditOutdoor = editOutdoor
            Dim manager As New Manager.DefaultManager
            ' Defaults are read once per editor instance.
            _commonDefault = manager.GetDefault()
        End Sub
#End Region

#Region "クローズメソッド"
        ''' <summary>設定.室内機情報.台数の設定をすべて削除します.</summary>
        Private Sub ClearQuantity()
            Try
                Sheets.BeginUpdate()
                ' Quantity rows are every fourth row from offset 3. Column 0 (the image) is
                ' skipped. Only cells that can be activated are reset, because unavailable
                ' capacities are marked with CanActivate False.
                Dim lastRow As Integer = Sheets.MaxRows - 1
                For rowIndex As Integer = 3 To lastRow Step 4
                    Dim lastColumn As Integer = Sheets.MaxColumns - 1
                    For columnIndex As Integer = 1 To lastColumn
                        If Sheets(columnIndex, rowIndex).CanActivate = True Then
                            Dim position = New Position(columnIndex, rowIndex)
                            Sheets.SetValue(position, 0)
                            ' Resets the cell to the white, regular style used for a zero count.
                            ChangeCellFormat(position)
                        End If
                    Next
                Next
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>設定.室内機情報.容量の見出しをすべて削除します.</summary>
        Private Sub ClearHorsepowerCaption()
            ' Cleared so SetCapacities can fill each column's horsepower again from the first
            ' model that offers the rank.
            Dim lastColumn As Integer = Sheets.MaxColumns - 1
            For columnIndex As Integer = 1 To lastColumn
                Sheets.ColumnHeaders(columnIndex, ColumnHeaderRows.Horsepower).Caption = String.Empty
            Next
        End Sub
#End Region

#Region "設定メソッド"
        ''' <summary>現在の値をセルに設定します.</summary>
        Public Sub SetValue()
            Try
                Sheets.BeginUpdate()
                ' Every quantity cell starts at zero, and each connected indoor adds one to its
                ' cell; three connected indoors of the same model and capacity show 3.
                ClearQuantity()
                For Each connectingIndoor In _outdoorDetails.ConnectedIndoorSetting
                    Dim position = GetQuantityCellPosition(connectingIndoor.ModelType, connectingIndoor.CapacityNo)
                    ' An indoor with no cell, because its model has no block or its capacity has
                    ' no column, is disconnected from the outdoor. As a result, the connections
                    ' left all have a cell on the grid. This relies on SetEquipment having built
                    ' the blocks first.
                    If position.IsEmpty = True Then
                        _outdoorDetails.DisconnectIndoor(connectingIndoor)
                    Else
                        Dim count = Sheets.GetValue(Of Integer)(position)
                        Sheets.SetValue(position, count + 1)
                        ChangeCellFormat(position)
                    End If
                Next
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds the whole grid from the equipment. The row count drops to zero and a four-row
        ''' block is appended for each visible model in ModelOrder. Columns left without a
        ''' horsepower caption are then hidden.
        ''' </summary>
        Public Sub SetEquipment()
            Try
                Sheets.BeginUpdate()
                ClearQuantity()
                ClearHorsepowerCaption()
                ' Starting from zero lets SetModel append each block by growing MaxRows by four.
                Sheets.MaxRows = 0
                For Each modelType In ModelOrder
                    If IsVisibleType(modelType) = True Then
                        SetModel(_equipment.GetIndoorModel(modelType))
                    End If
                Next
                SetColumnVisible()
            Finally
                ' Runs in Finally so row heights are refitted and updating resumes even if a model
                ' fails to load.
                Sheets.AutofitRowHeight()
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 指定した室内機種を表示するかどうかを返します.
        ''' </summary>
        Private Function IsVisibleType(ByVal modelType As ModelTypes) As Boolean
            ' Shows a type only if the equipment has a selectable capacity for this outdoor's unit
            ' type and phase system, and the outdoor accepts this indoor model.
            Dim outdoor = New OutdoorDetails(_editOutdoor, Settings, _equipment)

            Return _equipment.IsSelectableCapacity(New Integer() {CInt(outdoor.UnitType)}, New Integer() {CInt(modelType)}, outdoor.PhaseSystem) AndAlso _
                outdoor.IsConnectableIndoorModel(modelType)
        End Function

        ''' <summary>指定した機種の行を設定します.</summary>
        Private Sub SetModel(ByVal model As IndoorModel)
            With Sheets
                ' Appends four rows, so the block's top row is MaxRows minus 4; for the second
                ' model MaxRows goes from 4 to 8 and the top row is 4.
                Sheets.MaxRows += 4
            End With
            Dim row As Integer = Sheets.MaxRows - 1 - 3
            ' The model No on the block's top row is what GetQuantityCellPosition,
            ' GetRowBoundModelType and GetModelTypeRow read back and compare with model type
            ' values.
            Sheets.Rows(row).Tag = model.No

            ' Messages 2901 to 2904 caption the four rows in OffsetIndex order.
            For i As Integer = 0 To 3
                Sheets.RowHeaders(RowHeaderColumns.CapacityName, row + i).Caption = _
                    Sheets.MessageManager.GetMessage(2901 + i)
            Next

            ' Merges row-header column 1 over the block's four rows, so the model name is set on
            ' the merged range's top-left cell.
            Dim rowHeaderRange = New GrapeCity.Win.ElTabelle.Range(1, row + 0, 1, row + 3)
            Sheets.RowHeaders.Merge(rowHeaderRange)
            Sheets.RowHeaders(rowHeaderRange.LeftColumn, rowHeaderRange.TopRow).Caption = model.Name
            Sheets.RowHeaders(rowHeaderRange.LeftColumn, rowHeaderRange.TopRow).WordWrap = WordWrapMode.NoWrap

            ' Merges column 0 over the block; the picture editor is set on the top cell of that
            ' merge.
            Dim headerRange = New GrapeCity.Win.ElTabelle.Range(0, row + 0, 0, row + 3)
            Sheets.Merge(headerRange)
            ' The image file is looked up under the application path plus the ImagePath setting,
            ' then model.Image.
            Dim pic As String = IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), _
                                                VALRIVIA.Framework.Util.AppUtils.GetAppSetting("ImagePath"))
            pic = IO.Path.Combine(pic, model.Image)
            Dim bmp = New Bitmap(pic)
            ' Magenta pixels in the picture become transparent.
            bmp.MakeTransparent(Color.Magenta)
            Dim editor As New GrapeCity.Win.ElTabelle.Editors.LabelEditor
            editor.Image = bmp
            editor.ImageAlign = ContentAlignment.MiddleCenter
            Sheets(0, row).Editor = editor
            Sheets(0, row).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Center

            ' Only capacities defined for this outdoor's unit type and this model are placed.
            Dim capacities = _equipment.GetIndoorCapacityCollection(CInt(_editOutdoor.UnitType), model.No)
            SetCapacities(capacities)
        End Sub

        Private Sub SetCapacities(ByVal capacities As IndoorCapacityCollection)
            ' When several capacities share a rank, the first in development order wins because
            ' the match loop exits on its first hit.
            capacities.SortByDevelopmentNo()
            Dim topRowIndex As Integer = Sheets.MaxRows - 1 - 3
            Dim lastColumn As Integer = Sheets.MaxColumns - 1
            For columnIndex As Integer = 1 To lastColumn
                Dim rank As String = Sheets.ColumnHeaders(columnIndex, ColumnHeaderRows.CapacityRank).Caption
                Dim targetCapacity As IndoorCapacity = Nothing
                For Each capacity As IndoorCapacity In capacities
                    ' The capacity rank is left-padded with zeros to the header's length, so a
                    ' header of "045" matches a rank of "45".
                    If rank = capacity.CapacityRank.PadLeft(rank.Length, "0"c) Then
                        targetCapacity = capacity
                        Exit For
                    End If
                Next
                If targetCapacity IsNot Nothing Then
                    ' Only the first model with this rank sets the horsepower caption; later
                    ' models keep it.
                    If String.IsNullOrEmpty(Sheets.ColumnHeaders(columnIndex, ColumnHeaderRows.Horsepower).Caption) = True Then
                        Sheets.ColumnHeaders(columnIndex, ColumnHeaderRows.Horsepower).Caption = targetCapacity.HorsePower.ToString()
                    End If
                    '対象容量
                    SetEnabledCells(columnIndex, topRowIndex, targetCapacity)
                Else
                    '対象外容量
                    SetDisabledCells(columnIndex, topRowIndex)
                End If
            Next
        End Sub

        Private Sub SetEnabledCells(ByVal columnIndex As Integer, ByVal topRowIndex As Integer, _
                                    ByVal capacity As IndoorCapacity)
            ' The three capacity rows get a two-decimal display editor and are disabled, so they
            ' only display. The quantity row gets an editor limited to 0 through
            ' InputtableIndoorQuantity.
            For rowIndex As Integer = topRowIndex + 0 To topRowIndex + 2
                Sheets(columnIndex, rowIndex).Editor = CreateNumberEditor()
                Sheets(columnIndex, rowIndex).Enabled = False
            Next
            Sheets(columnIndex, topRowIndex + 3).Editor = New GrapeCity.Win.ElTabelle.Editors.NumberEditor With _
                {
                    .MinValue = 0,
                    .MaxValue = _commonDefault.InputtableIndoorQuantity
                }
            Sheets.SetValue(columnIndex, topRowIndex + 0, capacity.CoolingCapacity)
            Sheets.SetValue(columnIndex, topRowIndex + 1, capacity.SensibleCapacity)
            Sheets.SetValue(columnIndex, topRowIndex + 2, capacity.HeatingCapacity)
            ' Quantity starts at zero; SetValue later fills in the connected counts.
            Sheets.SetValue(columnIndex, topRowIndex + 3, 0)
            ' The capacity No on the block's top cell of this column is read back by
            ' GetQuantityCellPosition and GetCellBoundCapacityNo.
            Sheets(columnIndex, topRowIndex).Tag = capacity.No
        End Sub

        Private Sub SetDisabledCells(ByVal columnIndex As Integer, ByVal topRowIndex As Integer)
            ' All four cells become grey labels that cannot be activated; ClearQuantity and
            ' IsQuantityChangableCell rely on that flag to skip them.
            For rowIndex As Integer = topRowIndex + 0 To topRowIndex + 3
                Sheets(columnIndex, rowIndex).Editor = New GrapeCity.Win.ElTabelle.Editors.LabelEditor
                Sheets(columnIndex, rowIndex).BackColor = SystemColors.Control
                Sheets(columnIndex, rowIndex).CanActivate = False
            Next
        End Sub

        ''' <summary>
        ''' A column whose rank no shown model offers has no horsepower caption and is hidden.
        ''' </summary>
        Private Sub SetColumnVisible()
            Dim lastColumn As Integer = Sheets.MaxColumns - 1
            For columnIndex As Integer = 1 To lastColumn
                Dim horsepower As String = Sheets.ColumnHeaders(columnIndex, ColumnHeaderRows.Horsepower).Caption
                Sheets.Columns(columnIndex).Hidden = String.IsNullOrEmpty(horsepower)
            Next
        End Sub

        Private Function CreateNumberEditor() As GrapeCity.Win.ElTabelle.Editors.GridEditor
            ' The pattern always shows two decimals with the current culture's separator; with "."
            ' it is "########0.00" and 12.5 displays as 12.50.
            Dim format As String = String.Format("########0{0}00", _
                Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
            Dim displayFormat As GrapeCity.Win.ElTabelle.Editors.NumberFormat = New GrapeCity.Win.ElTabelle.Editors.NumberFormat(format, _
                String.Empty, String.Empty, "-", String.Empty, String.Empty, String.Empty)
            Return New GrapeCity.Win.ElTabelle.Editors.NumberEditor With _
                    {
                        .DisplayFormat = displayFormat
                    }
        End Function

        Private Function CreateTextEditor() As GrapeCity.Win.ElTabelle.Editors.GridEditor
            Return New GrapeCity.Win.ElTabelle.Editors.TextEditor
        End Function
#End Region

#Region "検索メソッド"
        ''' <summary>指定した機種,容量に対する数量の座標を返します.</summary>
        Private Function GetQuantityCellPosition(ByVal modelType As Integer, ByVal capacityNo As Integer) As GrapeCity.Win.ElTabelle.Position
            Dim lastRow As Integer = Sheets.MaxRows - 1
            For rowIndex As Integer = 0 To lastRow Step 4
                ' The type test skips rows without an Integer tag.
                If TypeOf Sheets.Rows(rowIndex).Tag Is Integer AndAlso _
                    Convert.ToInt32(Sheets.Rows(rowIndex).Tag) = modelType Then
                    Dim lastColumn As Integer = Sheets.MaxColumns - 1
                    For columnIndex As Integer = 1 To lastColumn
                        If TypeOf Sheets(columnIndex, rowIndex).Tag Is Integer AndAlso _
                           DirectCast(Sheets(columnIndex, rowIndex).Tag, Integer) = capacityNo Then
                            Return New Position(columnIndex, rowIndex + 3)
                        End If
                    Next
                End If
            Next
            Return GrapeCity.Win.ElTabelle.Position.Empty
        End Function

        ''' <summary>
        ''' Rounds down to the block's top row, where the model tag sits; row 7 gives 7 Mod 4 = 3
        ''' and reads row 4. An untagged top row yields 0.
        ''' </summary>
        Private Function GetRowBoundModelType(ByVal rowIndex As Integer) As Integer
            Dim remainder As Integer = rowIndex Mod 4
            Dim taggedRowIndex As Integer = rowIndex - remainder
            Return Convert.ToInt32(Sheets.Rows(taggedRowIndex).Tag)
        End Function

        ''' <summary>
        ''' Uses the same rounding as GetRowBoundModelType but reads this column's top cell, which
        ''' is tagged only for available capacities; otherwise the result is 0.
        ''' </summary>
        Private Function GetCellBoundCapacityNo(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Integer
            Dim remainder As Integer = rowIndex Mod 4
            Dim taggedRowIndex As Integer = rowIndex - remainder
            Return Convert.ToInt32(Sheets(columnIndex, taggedRowIndex).Tag)
        End Function

        ''' <summary>
        ''' Returns the first row whose tag equals the model type, or -1 when the model has no
        ''' block.
        ''' </summary>
        Private Function GetModelTypeRow(ByVal modelType As ModelTypes) As Integer
            Dim lastRow As Integer = Sheets.MaxRows - 1
            For rowIndex As Integer = 0 To lastRow
                If Sheets.Rows(rowIndex).Tag Is Nothing Then Continue For
                If Convert.ToInt32(Sheets.Rows(rowIndex).Tag) <> CInt(modelType) Then Continue For
                Return rowIndex
            Next
            Return -1
        End Function
#End Region

#Region "チェックメソッド"
        ''' <summary>指定されたセルの台数が変更可能かを返します.</summary>
        Public Function IsQuantityChangableCell(ByVal position As Position) As Boolean
            '台数行でない場合はFalseを返します.
            If (position.Row Mod 4) <> 3 Then Return False
            '変更可能でない場合はFalseを返します.
            If Sheets(position.Column, position.Row).CanActivate = False Then Return False
            Return True
        End Function

        ''' <summary>台数変更の可否を返します.</summary>
        Public Function CheckQuantity(ByVal quantity As Integer, ByVal position As Position) As Boolean
            ' A reduction (new quantity not above the current count) is always accepted. An
            ' increase creates the shortfall as new indoors and adds them to the zone so the
            ' capacity check can see them, then removes them in Finally. The zone ends unchanged
            ' whatever the result or any exception.
            Dim modelType As Integer = GetRowBoundModelType(position.Row)
            Dim capacityNo As Integer = GetCellBoundCapacityNo(position.Column, position.Row)
            Dim sameCount As Integer = GetSameCapacityCount(modelType, capacityNo)

            ' With 2 connected, entering 2 or 1 returns True without any check.
            If sameCount >= quantity Then
                Return True

            Else
                ' With 2 connected and 5 entered, three new indoors are created.
                Dim addingIndoors = CreateAddingIndoor(quantity - sameCount, modelType, capacityNo)
                Try
                    For Each indoor In addingIndoors
                        Settings.ZoneSetting.Add(indoor)
                    Next
                    ' The add flag is always True here, since this branch runs only when sameCount
                    ' is below quantity.
                    Return CheckOutdoorCapacity(addingIndoors, sameCount < quantity)

                Finally
                    For Each indoor In addingIndoors
                        Settings.ZoneSetting.Remove(indoor)
                    Next
                End Try
            End If
        End Function

        ''' <summary>
        ''' Asks OutdoorDetails to recalculate with these indoor Nos, then tests in order: capacity
        ''' exceeded, too many units, one-by-one, unsupported model, capacity division. The first
        ''' four reject with a message; the last only warns.
        ''' </summary>
        Private Function CheckOutdoorCapacity(ByVal indoors As IEnumerable(Of IndoorSetting), ByVal isAdd As Boolean) As Boolean
            Dim indoorNos As New List(Of Integer)
            For Each indoor In indoors
                indoorNos.Add(indoor.No)
            Next
            ' The indoor Nos and the add flag go to UpdateSelectedCapacity, whose result picks the
            ' branch below.
            Dim result = _outdoorDetails.UpdateSelectedCapacity(indoorNos, isAdd)

            '容量OR最大接続台数オーバーの場合(キャンセル有)
            If result = ConnectingResult.ExceedCapacity Then
                Dim msg = Sheets.MessageManager.GetMessage(605)
                ' The margin note (message 614 with the configured margin) is appended only when
                ' the margin check option is on.
                If Settings.OptionSetting.Specify.ConnectingMarginCheck Then
                    msg &= vbCrLf & Sheets.MessageManager.GetMessage(614, _
                                                                     Settings.OptionSetting.Specify.ConnectingMargin)
                End If
                MessageBox.Show(msg, Sheets.FindForm().Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
                '台数オーバーの場合(キャンセル有)
            ElseIf result = ConnectingResult.TooMany Then
                Sheets.MessageManager.Show(610, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            ElseIf result = ConnectingResult.OneByOne Then
                Sheets.MessageManager.Show(615, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            ElseIf Not _outdoorDetails.IsConnectedSupportIndoorModel OrElse _
                   (isAdd AndAlso Not _outdoorDetails.IsSupportableIndoorModel(indoors)) Then
                '連結不可能室内機種(キャンセル有)
                Sheets.MessageManager.Show(613, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else
                ' A failed division check is a warning: answering Yes accepts the change, and any
                ' other answer cancels it.
                If _outdoorDetails.CheckDivideCapacity(indoorNos, isAdd) = False Then
                    If Sheets.MessageManager.Show(609, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        Return False
                    End If
                End If
                Return True
            End If
        End Function

#End Region

#Region "台数変更メソッド"
        ''' <summary>台数を変更します.</summary>
        Public Sub ChangeQuantity(ByVal position As Position)
            ' Reads the edited cell as the target count and adds or removes the difference from
            ' the current connected count; 3 connected and 1 entered removes 2. Increases are
            ' validated by CheckQuantity, not here.
            Dim quantity = Sheets.GetValue(Of Integer)(position)
            Dim modelType As Integer = GetRowBoundModelType(position.Row)
            Dim capacityNo As Integer = GetCellBoundCapacityNo(position.Column, position.Row)
            Dim sameCount As Integer = GetSameCapacityCount(modelType, capacityNo)

            If sameCount < quantity Then
                AddIndoor(quantity - sameCount, modelType, capacityNo)
            ElseIf sameCount > quantity Then
                RemoveIndoor(sameCount - quantity, modelType, capacityNo)
            End If

            ' セル書式変更
            ChangeCellFormat(position)

            ' After the change, the quantity rows of exclusive models are enabled only while the
            ' outdoor still accepts them.
            ChangeExclusiveModelEnabled()
        End Sub

        ' <summary>台数変更時のセル書式変更処理です。</summary>
        Private Sub ChangeCellFormat(ByVal position As Position)
            ' A positive count is shown bold on aquamarine, and zero in the sheet font on white.
            If Sheets.GetValue(Of Integer)(position) > 0 Then
                Sheets(position.Column, position.Row).BackColor = Color.Aquamarine
                Sheets(position.Column, position.Row).Font = New Font(Sheets.Font, FontStyle.Bold)
            Else
                Sheets(position.Column, position.Row).BackColor = Color.White
                Sheets(position.Column, position.Row).Font = Sheets.Font
            End If
            Sheets(position.Column, position.Row).SetBorder(_borderLine, GrapeCity.Win.ElTabelle.Borders.AllRound)
        End Sub


        ''' <summary>排他制御にしたがって室内機種の入力可否を変更します.</summary>
        Private Sub ChangeExclusiveModelEnabled()
            ' Only model types whose ConnectableSameRefrigerant() is False are re-evaluated.
            Dim types = From t As ModelTypes In [Enum].GetValues(GetType(ModelTypes)) _
                        Where Not t.ConnectableSameRefrigerant()
            For Each modelType In types
                Dim row As Integer = GetModelTypeRow(modelType)
                ' Types without a block (row -1) are skipped.
                If row < 0 Then Continue For

                ' Offset 3 from the block's top row is its quantity row.
                Sheets.Rows(row + 3).Enabled = _outdoorDetails.IsConnectableIndoorModel(modelType)
            Next
        End Sub

        ''' <summary>指定された機種,容量と同じ容量の台数を返します.</summary>
        Private Function GetSameCapacityCount(ByVal modelType As Integer, ByVal capacityNo As Integer) As Integer
            Return GetSameCapacityCollection(modelType, capacityNo).Count
        End Function

        ''' <summary>指定された機種,容量と同じ容量のコレクションを返します.</summary>
        Private Function GetSameCapacityCollection(ByVal modelType As Integer, ByVal capacityNo As Integer) As List(Of IndoorSetting)
            ' Collects this outdoor's connected indoors that match both model type and capacity
            ' No.
            Dim connectedIndoors As New List(Of IndoorSetting)
            For Each indoorNo As Integer In _editOutdoor.ConnectedIndoor
                Dim indoor = Settings.ZoneSetting.GetIndoorSetting(indoorNo)
                If Convert.ToInt32(CInt(indoor.ModelType)) <> modelType Then Continue For
                If indoor.CapacityNo <> capacityNo Then Continue For
                connectedIndoors.Add(indoor)
            Next
            ' Sorted by descending No so the newest come first; with Nos 5, 8 and 12, removing two
            ' takes 12 and 8.
            connectedIndoors.Sort(Function(ByVal x As IndoorSetting, ByVal y As IndoorSetting) y.No - x.No)
            Return connectedIndoors
        End Function

        ''' <summary>指定された機種,容量と同じ容量の台数を追加します.</summary>
        Private Sub AddIndoor(ByVal quantity As Integer, ByVal modelType As Integer, ByVal capacityNo As Integer)
            ' Each new indoor is added to the zone and then connected; capacity is recalculated
            ' once after all of them.
            For Each indoor In CreateAddingIndoor(quantity, modelType, capacityNo)
                Settings.ZoneSetting.Add(indoor)
                _outdoorDetails.ConnectIndoor(indoor)
            Next
            _outdoorDetails.UpdateSelectedCapacity()
        End Sub

        ''' <summary>指定された機種,容量と同じ容量の台数を削除します.</summary>
        Private Sub RemoveIndoor(ByVal quantity As Integer, ByVal modelType As Integer, ByVal capacityNo As Integer)
            Dim connectedIndoors = GetSameCapacityCollection(modelType, capacityNo)
            ' The range is within bounds because the caller passes sameCount minus quantity, which
            ' never exceeds the collection's count.
            For Each indoor In connectedIndoors.GetRange(0, quantity)
                _outdoorDetails.DisconnectIndoor(indoor)
                Settings.ZoneSetting.Remove(indoor)
            Next
            _outdoorDetails.UpdateSelectedCapacity()
        End Sub

        ''' <summary>指定された機種,容量と同じ容量の台数を作成します.</summary>
        Private Function CreateAddingIndoor(ByVal quantity As Integer, ByVal modelType As Integer, ByVal capacityNo As Integer) As IEnumerable(Of IndoorSetting)
            Dim addings As New List(Of IndoorSetting)
            ' One base No is fetched before any indoor is added, and the new indoors take
            ' consecutive Nos; with a base of 20 and quantity 3 they are 20, 21 and 22.
            Dim indoorNo As Integer = Settings.ZoneSetting.GetNewUnitNo()
            For i As Integer = 0 To quantity - 1
                Dim indoor As New IndoorSetting With _
                    {
                        .No = indoorNo + i,
                        .ModelType = CType(modelType, ModelTypes),
                        .CapacityNo = capacityNo
                    }
                ' Applies the current Value, so Value must be set before any indoor is created.
                SetIndoorValue(indoor)
                addings.Add(indoor)
            Next
            Return addings
        End Function

        ''' <summary>
        ''' The outdoor defaults are updated first, then each indoor already connected.
        ''' </summary>
        Private Sub SetConnectedValue()
            '外機の接続室内機初期値
            SetConnectedOutdoorValue()
            '接続室内機
            SetConnectedIndoorValue()
        End Sub

        ''' <summary>
        ''' Copies every estimate value onto the outdoor's connection defaults, including the pipe
        ''' lengths and HeightBetweenIndoor, which SetIndoorValue does not copy.
        ''' </summary>
        Private Sub SetConnectedOutdoorValue()
            With _editOutdoor.IndoorConnectingDefaults
                .FanSpeed = _value.FanSpeed
                .CoolingDry = _value.CoolingDry
                .CoolingWet = _value.CoolingWet
                .HeatingWet = _value.HeatingWet
                .RoomHumidity = _value.RoomHumidity
                .PipeToBranch.Equivalent = _value.EquivalentLength
                .PipeToBranch.Actual = _value.ActualLength
                .HeightDiff = _value.HeightDiff
                .HeightBetweenIndoor = _value.HeightBetweenIndoor
                .RemoteController = _value.RemoteController
            End With
        End Sub

        Private Sub SetConnectedIndoorValue()
            For Each indoorNo In _editOutdoor.ConnectedIndoor
                Dim indoor = Settings.ZoneSetting.GetIndoorSetting(indoorNo)
                SetIndoorValue(indoor)
            Next
        End Sub

        ''' <summary>
        ''' Copies the estimate values onto one indoor. CassetteSlimDuct gets a fixed fan speed of 4
        ''' instead of the estimate's, and both pipe lengths are reset to 0. The remote control and
        ''' ceiling panel are derived from the equipment.
        ''' </summary>
        Private Sub SetIndoorValue(ByVal indoor As IndoorSetting)
            'ファンスピード
            If indoor.ModelType = ModelTypes.CassetteSlimDuct Then
                indoor.FanSpeed = 4
            Else
                indoor.FanSpeed = _value.FanSpeed
            End If
            '冷房負荷
            indoor.CoolingDry = _value.CoolingDry
            '冷房温度
            indoor.CoolingWet = _value.CoolingWet
            '暖房温度
            indoor.HeatingWet = _value.HeatingWet
            '部屋内温度
            indoor.RoomHumidity = _value.RoomHumidity
            '配管長
            '3種類の追加による相当長を追加
            ' 冷媒配管長.相当長
            indoor.EquivalentToBranchLength = 0
            ' 冷媒配管長.実長
            indoor.ActualToBranchLength = 0
            '高さの差
            indoor.HeightDiff = _value.HeightDiff
            'リモコン
            indoor.RemoteControl1No = GetDefaultRemoteNo(indoor.ModelType)
            ' 天井パネル
            SetCeilingPanel(indoor)
        End Sub

        ''' <summary>
        ''' Ensures a CeilingPanel accessory entry exists, creating it with only its key when
        ''' missing. It then takes the equipment's default panel name for this model and capacity;
        ''' when none exists, the entry keeps its current value.
        ''' </summary>
        Private Sub SetCeilingPanel(ByVal indoor As IndoorSetting)
            ' 対象アクセサリー
            Dim ceilingPanel = indoor.Accessories.GetKeyValueEntity(OptionalAccessory.CeilingPanel.ToString())
            If ceilingPanel Is Nothing Then
                ceilingPanel = New KeyValueEntity() With {.Key = OptionalAccessory.CeilingPanel.ToString()}
                indoor.Accessories.Add(ceilingPanel)
            End If

            ' デフォルト選択天井パネル
            Dim equipmentHelper = New EquipmentHelper(_equipment)

            Dim panel = equipmentHelper.GetDefaultPanel(CInt(indoor.ModelType), indoor.CapacityNo)
            If panel IsNot Nothing Then
                ceilingPanel.Value = panel.AccessoryName
            End If

        End Sub

        ''' <summary>
        ''' 既定のリモコンコードを返します.
        ''' </summary>
        Private Function GetDefaultRemoteNo(ByVal modelType As Integer) As Integer
            ' Looks up the remote for this model type and the chosen remote controller; 0 is
            ' returned when the equipment has none.
            Dim remote = _equipment.GetRemoteControl(modelType, _value.RemoteController)
            If remote IsNot Nothing Then
                Return remote.No
            Else
                Return 0
            End If
        End Function


#End Region

#Region "シート表示形式変更メソッド"
        ''' <summary>
        ''' Applies option-driven display to the built grid: heating rows may be hidden and sensible
        ''' rows switched between numbers and a dash.
        ''' </summary>
        Public Sub ChangeSheetStyle()
            Try
                Sheets.BeginUpdate()
                ChangeRequiredField()
                ChangeCellEditor()
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        Private Sub ChangeRequiredField()
            Dim lastRow As Integer = Sheets.MaxRows - 1
            For rowIndex As Integer = 0 To lastRow
                ' Offset 2 is the heating capacity row, hidden while PriorityCoolingOnly is set.
                If rowIndex Mod 4 = 2 Then
                    Sheets.Rows(rowIndex).Hidden = Settings.OptionSetting.Specify.PriorityCoolingOnly
                End If
            Next
        End Sub

        ''' <summary>
        ''' Visits only sensible-capacity rows (offset 1) and resolves each cell's model and
        ''' capacity from the block tags. It skips cells for which the equipment returns no
        ''' capacity.
        ''' </summary>
        Private Sub ChangeCellEditor()
            Dim lastColumn As Integer = Sheets.MaxColumns - 1
            For columnIndex As Integer = 0 To lastColumn
                Dim lastRow As Integer = Sheets.MaxRows - 1
                For rowIndex As Integer = 0 To lastRow
                    '冷房顕熱能力行以外は対象外
                    If rowIndex Mod 4 <> 1 Then Continue For
                    Dim modelType As Integer = GetRowBoundModelType(rowIndex)
                    Dim capacityNo As Integer = GetCellBoundCapacityNo(columnIndex, rowIndex)
                    Dim equipmentCapacity = _equipment.GetIndoorCapacity(modelType, capacityNo)
                    If equipmentCapacity Is Nothing Then Continue For

                    ' With IndoorOnlyCoolingCheck on, the cell becomes a centred text "-".
                    ' Otherwise the number editor returns and the value is reloaded from the
                    ' equipment, so turning the option off restores the figures.
                    If Settings.OptionSetting.Specify.IndoorOnlyCoolingCheck Then
                        Sheets(columnIndex, rowIndex).Editor = CreateTextEditor()
                        Sheets(columnIndex, rowIndex).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Center
                        Sheets.SetValue(columnIndex, rowIndex, "-")
                    Else
                        Sheets(columnIndex, rowIndex).Editor = CreateNumberEditor()
                        Sheets.SetValue(columnIndex, rowIndex, equipmentCapacity.SensibleCapacity)
                    End If
                Next
            Next
        End Sub
#End Region

    End Class

End Namespace
