' Shows the outdoor units of the loaded settings as rows of a spreadsheet grid and edits them:
' copy, remove, and move up or down. Each row's Tag holds its OutdoorSetting, so sheet rows and
' Settings.OutdoorSettings must stay in the same order; Up, Down and GetValue rely on that. Every
' displayed value and check goes through a fresh OutdoorDetails built from the setting, the
' Settings and the equipment entity. Check validates the active row by its connected-quantity rule
' and height checks, throwing InadequateInputException and tinting the row. SetValue rebuilds the
' whole grid, while SetData and SetRow refresh single rows.
Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.Collections
Imports GrapeCity.Win.ElTabelle
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Manager
Imports Midarel.St.Connects.Rules

Namespace Sheets
    ''' <summary>外機一覧表を編集する</summary>
    Public Class OutdoorListEditor
        Inherits AbstractSheets

#Region "変数"
        ''' <summary>
        ''' Equipment data passed to every OutdoorDetails this editor creates, so all row
        ''' calculations use the same equipment.
        ''' </summary>
        Private _equipment As EquipmentEntity
#End Region

#Region "列定義"
        ''' <summary>表の列を定義します。</summary>
        Public Class Columns
            ''' <summary>NO</summary>
            Public Const No As Integer = 0

            ''' <summary>容量(出力)</summary>
            Public Const CapacityRank As Integer = 1

            ''' <summary>冷媒 no</summary>
            Public Const RefrigerantNo As Integer = 2

            ''' <summary>機器名称</summary>
            Public Const Name As Integer = 3

            ''' <summary>容量[HP]</summary>
            Public Const CapacitySize As Integer = 4

            ''' <summary>自動容量[HP]</summary>
            Public Const CapacityAuto As Integer = 5

            ''' <summary>許容連結比率[%]</summary>
            Public Const MaxSelectionRate As Integer = 6

            ''' <summary>連結比率[%]</summary>
            Public Const ConnectRate As Integer = 7

            ''' <summary>連結台数</summary>
            Public Const ConnectCount As Integer = 8

            ''' <summary>同時冷暖方式</summary>
            Public Const CentralSystem As Integer = 9

            ''' <summary>室内機位置</summary>
            Public Const OutdoorUnitPos As Integer = 10

            ''' <summary>電源</summary>
            Public Const PowerSupply As Integer = 11

            ''' <summary>実長[m]</summary>
            Public Const ActualMainPipeLength As Integer = 12

            ''' <summary>相当長さ[m]</summary>
            Public Const EquivalentMainPipeLength As Integer = 13

            ''' <summary>並び順 no</summary>
            Public Const SortNo As Integer = 14
        End Class
#End Region

#Region "メソッド"
        ''' <summary>外機一覧を設定する</summary>
        ''' <param name="sheets">操作対象のシート</param>
        ''' <param name="settings">編集対象の設定クラス</param>
        Public Sub New(ByVal sheets As UI.Forms.Control.SettingSheet, ByVal settings As Midarel.Entity.Settings, ByVal equipment As EquipmentEntity)
            ' The sheet and settings are held by the base class; later members reach them as
            ' Me.Sheets and Me.Settings.
            MyBase.New(sheets, settings)
            _equipment = equipment
        End Sub

        ''' <summary>
        ''' 外機を新たに追加することができるか
        ''' </summary>
        Public ReadOnly Property CanAdd() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' 選択中の外機をコピーできるか
        ''' </summary>
        Public ReadOnly Property CanCopy() As Boolean
            Get
                ' Copy uses the same condition as edit: exactly one row selected, since Copy works
                ' on the active row only.
                Return Me.CanEdit
            End Get
        End Property

        '''<summary>選択中の外機を編集することができるか</summary>
        Public ReadOnly Property CanEdit() As Boolean
            Get
                Dim top As Integer = Me.Sheets.GetSelectedTopRow()
                Dim button As Integer = Me.Sheets.GetSelectedBottomRow()

                ' Editing needs a single selected row. For example, top = bottom = 2 gives True,
                ' rows 2 to 4 give False, and -1 (no selection) gives False.
                Return Not (top < 0 OrElse button < 0 OrElse top <> button)
            End Get
        End Property

        ''' <summary>
        ''' 選択中の外機を削除できるか
        ''' </summary>
        Public ReadOnly Property CanRemove() As Boolean
            Get
                Dim top As Integer = Me.Sheets.GetSelectedTopRow()
                Dim button As Integer = Me.Sheets.GetSelectedBottomRow()

                ' Unlike CanEdit, a range of several rows is allowed, because Remove loops over
                ' the whole selection.
                Return Not (top < 0 OrElse button < 0)
            End Get
        End Property

        ''' <summary>
        ''' 選択中の外機を上にあげることができるか
        ''' </summary>
        Public ReadOnly Property CanUp() As Boolean
            Get
                ' Up moves the row above the selection, so a selection already at the top cannot
                ' move.
                Return Not Me.Sheets.IsSelectedTopRow()
            End Get
        End Property

        ''' <summary>
        ''' 選択中の外機を下にさげることができるか
        ''' </summary>
        Public ReadOnly Property CanDown() As Boolean
            Get
                ' Down moves the row below the selection, so a selection already at the bottom
                ' cannot move.
                Return Not Me.Sheets.IsSelectedBottomRow()
            End Get
        End Property

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     表の指定された列に存在している値をチェックする
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub Check()
            '行の背景色を元に戻す
            If 0 <= Me.Sheets.ActivePosition.Row Then
                ' Restores the alternating stripe colour by row parity first, so a Tomato tint
                ' from an earlier failed check does not stay after the row passes.
                Dim backColor As System.Drawing.Color = Me.Sheets.RowColorPattern(Me.Sheets.ActivePosition.Row Mod 2)

                Call ChangeRowBackColor(Me.Sheets.ActivePosition.Row, backColor)

                Dim outdoor As OutdoorSetting = Me.GetValue(Me.Sheets.ActivePosition.Row)
                Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment)
                Dim rule As New ConnectedQuantityRule()
                ' The rule result decides which error is raised. Only LessThanStandard and the
                ' height failures tint the row before throwing.
                Dim result As ConnectedQuantityResult = rule.Result(details)

                Select Case result
                    Case ConnectedQuantityResult.NotConnected
                        ' 処理なし
                    Case ConnectedQuantityResult.OnlyOne
                        ' A single connected unit raises an error without tinting the row.
                        Throw New InadequateInputException(607, Me.Sheets, Me.Sheets.ActivePosition)
                    Case ConnectedQuantityResult.LessThanStandard, ConnectedQuantityResult.LessThanMinimum
                        If result = ConnectedQuantityResult.LessThanStandard Then
                            Call ChangeRowBackColor(Me.Sheets.ActivePosition.Row, System.Drawing.Color.Tomato)
                        End If

                        ' Fresh-air connections take precedence over hot-water modules; only when
                        ' neither applies does the general error 608 follow. Each branch ends in a
                        ' throw, so nothing after this Case runs.
                        If details.IsConnectedFreshAir() = True Then
                            Throw New InadequateInputException(654, Me.Sheets, Me.Sheets.ActivePosition)
                        ElseIf details.IsConnectedHotWaterModule() = True Then
                            Throw New InadequateInputException(663, Me.Sheets, Me.Sheets.ActivePosition)
                        End If
                        Throw New InadequateInputException(608, Me.Sheets, Me.Sheets.ActivePosition)

                    Case Else

                        ' The indoor height check runs before the outdoor height check, so a row
                        ' failing both reports only 611.
                        If details.IsDistrustIndoorHeight = True Then
                            Call ChangeRowBackColor(Me.Sheets.ActivePosition.Row, System.Drawing.Color.Tomato)

                            Throw New InadequateInputException(611, Me.Sheets, Me.Sheets.ActivePosition)
                        End If

                        If details.IsDistrustOutdoorHeight = True Then
                            Call ChangeRowBackColor(Me.Sheets.ActivePosition.Row, System.Drawing.Color.Tomato)

                            Throw New InadequateInputException(704, Me.Sheets, Me.Sheets.ActivePosition)
                        End If

                End Select
            End If

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     表の行の背景色を変える
        ''' </summary>
        ''' <param name="rowIndex">行index</param>
        ''' <param name="color">背景に使用する色</param>
        ''' -----------------------------------------------------------------------------
        Private Sub ChangeRowBackColor(ByVal rowIndex As Integer, ByVal color As System.Drawing.Color)
            ' Each call also redraws a medium border in the grid-line colour around every column
            ' of the row, so recolouring keeps the row outlined.
            Me.Sheets.Rows.Item(rowIndex).BackColor = color
            Me.Sheets.SetBorder(New GrapeCity.Win.ElTabelle.Range(0, rowIndex, Me.Sheets.MaxColumns - 1, rowIndex), New BorderLine(Me.Sheets.GridLine.Color, BorderLineStyle.Medium), Borders.All)
        End Sub
#End Region

        Public Sub CheckCopyCount(ByVal count As Integer)
            Dim value As OutdoorSetting = Me.GetValue()

            ' Passes the selected unit and the requested number of copies to the integrity
            ' checker, which is expected to throw when the wiring system cannot take them.
            Calculater.IntegrityChecker.CheckOutdoorOfWiringSystem(New OutdoorDetails(value, Settings, _equipment), Settings, count)
        End Sub

        Public Overrides Sub Copy()
            Dim org As OutdoorSetting = Me.GetValue()
            ' The clone gets its own unit number, a wiring system name unique among the units, and
            ' incremented refrigerant and unit names. Its indoor connections are cleared, so the
            ' copy starts with none.
            Dim dest As OutdoorSetting = org.Clone()

            dest.No = Settings.OutdoorSettings.GetNewUnitNo()
            dest.WiringSystem = Settings.OutdoorSettings.GetUniqueWiringSystemName(org.WiringSystem)
            dest.RefrigerantNo = StringUtils.IncrementString(org.RefrigerantNo)
            dest.UnitName = StringUtils.IncrementString(org.UnitName)
            dest.ConnectedIndoor.Clear()
            ' The copy is added to the settings before the connect setting is copied, which keys
            ' the new entry by dest.No.
            Me.Settings.OutdoorSettings.Add(dest)

            ' 結線設定をコピー
            Call Me.Settings.CentralControllerSetting.CopyConnectSetting(org.No, dest.No, dest.WiringSystem, dest.ConnectedIndoor.Count)

            ' The copy is appended as the last row, matching its position at the end of
            ' OutdoorSettings.
            Me.Sheets.MaxRows += 1

            '行の値を設定
            SetData(Me.Sheets.MaxRows - 1, dest)

            ' Selecting the new row makes it the active row for the next GetValue.
            Me.Sheets.SetSelectedRange(Me.Sheets.MaxRows - 1, Me.Sheets.MaxRows - 1)
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     選択中の行に表示しているデータを取得する
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Function GetValue() As OutdoorSetting
            ' With no active row, ActivePosition.Row is negative and the overload returns Nothing.
            Return Me.GetValue(Me.Sheets.ActivePosition.Row)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     指定した行に表示しているデータを取得する
        ''' </summary>
        ''' <param name="rowIndex">データを取得する行</param>
        ''' -----------------------------------------------------------------------------
        Public Function GetValue(ByVal rowIndex As Integer) As OutdoorSetting
            ' Out-of-range indexes return Nothing instead of failing. Callers such as Copy and
            ' CheckCopyCount dereference the result, so they need a valid active row.
            If rowIndex < 0 OrElse rowIndex > Me.Sheets.MaxRows - 1 Then
                Return Nothing
            Else
                Return Me.GetRowTag(Of OutdoorSetting)(rowIndex)
            End If
        End Function

        ''' <summary>選択中の外機を削除する</summary>
        Public Overrides Sub Remove()
            Dim top As Integer = Me.Sheets.GetSelectedTopRow()
            Dim bottom As Integer = Me.Sheets.GetSelectedBottomRow()

            For i As Integer = top To bottom
                ' Rows are read from the sheet, which is not rebuilt until SetValue below, so
                ' indexes top to bottom still point to the selected units during the loop.
                Dim outdoor As OutdoorSetting = DirectCast(Me.Sheets.Rows(i).Tag, OutdoorSetting)
                Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment)

                Dim indoorNos As New List(Of Integer)
                ' The indoor numbers are copied into a separate list first, so the loop walks a
                ' snapshot instead of the collection that DisconnectIndoor may change.
                indoorNos.AddRange(details.ConnectedIndoorNo)

                For Each indoorNo As Integer In indoorNos
                    details.DisconnectIndoor(indoorNo)
                Next

                ' Indoor links, connected units and the connect setting are all cleared before the
                ' unit leaves OutdoorSettings, so nothing refers to a removed unit number.
                details.RemoveConnectedUnit()

                ' 結線設定を削除
                Me.Settings.CentralControllerSetting.RemoveConnectSetting(outdoor.No)

                Me.Settings.OutdoorSettings.Remove(outdoor)
            Next

            ' Rebuilds the whole grid from the shortened OutdoorSettings, so row indexes close up.
            Me.SetValue()

            ' Keeps the selection at the old top index when a row still exists there. For example,
            ' removing rows 3 to 4 from 5 rows leaves 3 rows, so top 3 is out of range and row 2
            ' is selected.
            If top < Me.Sheets.MaxRows Then
                Me.Sheets.SetSelectedRange(top, top)
            Else
                Me.Sheets.SetSelectedRange(Me.Sheets.MaxRows - 1, Me.Sheets.MaxRows - 1)
            End If
        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     表に値を表示する
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Sub SetValue()
            ' The row count is set from the collection first, and the loop index i follows
            ' collection order, keeping sheet rows aligned with OutdoorSettings.
            Me.Sheets.MaxRows = Me.Settings.OutdoorSettings.Count

            ' One UnitManager instance is fetched once and shared by every row's OutdoorDetails in
            ' this pass.
            Dim manager As UnitManager = UnitManager.Instance()
            Dim i As Integer = 0
            For Each outdoor As OutdoorSetting In Me.Settings.OutdoorSettings
                ' Row parity picks the stripe colour: even rows use pattern 0 and odd rows use
                ' pattern 1.
                Dim backColor As System.Drawing.Color = Me.Sheets.RowColorPattern(i Mod 2)

                Call ChangeRowBackColor(i, backColor)

                Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment, manager)

                Me.Sheets.SetValue(Columns.No, i, details.No)
                Me.Sheets.SetValue(Columns.CapacityRank, i, details.CapacityName)
                Me.Sheets.SetValue(Columns.RefrigerantNo, i, details.RefrigerantNo)
                Me.Sheets.SetValue(Columns.Name, i, details.Name)
                Me.Sheets.SetValue(Columns.CapacitySize, i, details.CapacitySize)
                Me.Sheets.SetValue(Columns.CapacityAuto, i, details.CapacityAuto)
                Me.Sheets.SetValue(Columns.MaxSelectionRate, i, details.MaxSelectionRatePercent)
                Me.Sheets.SetValue(Columns.ConnectRate, i, details.ConnectedRatePercent)
                Me.Sheets.SetValue(Columns.ConnectCount, i, details.ConnectedIndoorNo.Count)
                Me.Sheets.SetValue(Columns.CentralSystem, i, details.WiringSystem)
                Me.Sheets.SetValue(Columns.OutdoorUnitPos, i, details.OutdoorUnitPosition)
                Me.Sheets.SetValue(Columns.PowerSupply, i, details.PowerSupply)
                Me.Sheets.SetValue(Columns.ActualMainPipeLength, i, details.ActualPipeLength)
                Me.Sheets.SetValue(Columns.EquivalentMainPipeLength, i, details.EquivalentPipeLength)

                ' The Tag links the row to its setting object; GetValue, SetRow and Remove read it
                ' back.
                Me.Sheets.Rows(i).Tag = outdoor
                i += 1
            Next

            ' Column widths are fitted once, after all rows are filled.
            Me.Autofit()
        End Sub

        ''' <summary>
        '''<para>指定された行に外機のデータを表示する。</para>
        '''</summary>
        '''<param name="row">室内機データを表示する行位置。</param>
        '''<param name="outdoor">外機データ。</param>
        '''<returns>外機データを表示した行位置。</returns>
        Public Function SetData(ByVal row As Integer, ByVal outdoor As OutdoorSetting) As Integer
            ' Grows the sheet when row lies past the end. For example, with MaxRows 3 and row 5,
            ' MaxRows becomes 6, leaving rows 3 and 4 empty.
            If Me.Sheets.MaxRows - 1 < row Then
                Me.Sheets.MaxRows = row + 1
            End If

            Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment)

            Me.Sheets.SetValue(Columns.No, row, details.No)
            Me.Sheets.SetValue(Columns.CapacityRank, row, details.CapacityName)
            Me.Sheets.SetValue(Columns.RefrigerantNo, row, details.RefrigerantNo)
            Me.Sheets.SetValue(Columns.Name, row, details.Name)
            Me.Sheets.SetValue(Columns.CapacitySize, row, details.CapacitySize)
            Me.Sheets.SetValue(Columns.CapacityAuto, row, details.CapacityAuto)
            Me.Sheets.SetValue(Columns.MaxSelectionRate, row, details.MaxSelectionRatePercent)
            Me.Sheets.SetValue(Columns.ConnectRate, row, details.ConnectedRatePercent)
            Me.Sheets.SetValue(Columns.ConnectCount, row, details.ConnectedIndoorNo.Count)
            Me.Sheets.SetValue(Columns.CentralSystem, row, details.WiringSystem)
            Me.Sheets.SetValue(Columns.OutdoorUnitPos, row, details.OutdoorUnitPosition)
            Me.Sheets.SetValue(Columns.PowerSupply, row, details.PowerSupply)
            Me.Sheets.SetValue(Columns.ActualMainPipeLength, row, details.ActualPipeLength)
            Me.Sheets.SetValue(Columns.EquivalentMainPipeLength, row, details.EquivalentPipeLength)

            Me.Sheets.Rows(row).Tag = outdoor

            ' Runs after the Tag and cells are set, so auto-capacity units overwrite their
            ' capacity-related cells with recalculated values. SetValue does not do this step.
            Me.CalculateCapacity(row, outdoor)

            Return row
        End Function

        ''' <summary>
        ''' 指定された外機が表示されている行に、外機のデータを再表示する。
        ''' 指定された外機が表示されていない場合は、行を追加してデータを表示する。
        ''' </summary>
        ''' <param name="unitNo">表示または再表示する外機の外機番号</param>
        ''' <returns>外機を表示した行位置</returns>
        Public Function SetRow(ByVal unitNo As Integer) As Integer
            Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(unitNo)
            Dim index As Integer = -1

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                ' Matches by object reference, not by unit number, so only the exact setting
                ' instance in a row's Tag counts as already shown.
                If Me.Sheets.Rows(i).Tag Is outdoor Then
                    index = i
                    Exit For
                End If
            Next

            ' An unshown unit is appended as a new last row.
            If index < 0 Then
                Me.Sheets.MaxRows += 1
                index = Me.Sheets.MaxRows - 1
            End If

            Me.SetData(index, outdoor)

            ' The shown row becomes the selection, whether it was refreshed or added.
            Me.Sheets.SetSelectedRange(index, index)

            Return index
        End Function

        Public Sub Down()
            Try
                ' このメソッドによる一時的な表示順の乱れを表示しないように、描画を停止する
                Me.Sheets.BeginUpdate()

                ' 選択中の外機情報を取得する
                Dim outdoorTop As Integer = Me.Sheets.GetSelectedTopRow()
                ' Assumes a row exists below the selection, which CanDown reports; otherwise
                ' Rows(outdoorBottom + 1) is out of range.
                Dim outdoorBottom As Integer = Me.Sheets.GetSelectedBottomRow()

                ' 外機を1つ下に下げた結果の表示順でデータを生成する
                Dim outdoor As OutdoorSetting = DirectCast(Me.Sheets.Rows(outdoorBottom + 1).Tag, OutdoorSetting)
                ' Moves the unit below the block to the block's top index, so the block shifts
                ' down one place. For example, with rows 2 to 3 selected, item 4 goes to index 2,
                ' giving 4, 2, 3, and rows 2 to 4 are rewritten.
                Settings.OutdoorSettings.Remove(outdoor)
                Settings.OutdoorSettings.Insert(outdoorTop, outdoor)

                ' 外機を表示する
                For i As Integer = outdoorTop To outdoorBottom + 1
                    ' 表の行を更新する。ここで外機の番号の更新や合計台数も更新される。
                    Me.SetData(i, Me.Settings.OutdoorSettings.Item(i))
                Next

                ' 選択位置と選択していた外機の位置を元の位置ひとつ下に移す

                Me.Sheets.ActivePosition = New Position(Me.Sheets.ActivePosition.Column, outdoorTop + 1)

                ' Reselects the same units at their new rows, outdoorTop + 1 to outdoorBottom + 1.
                Me.Sheets.UIReSelection(New GrapeCity.Win.ElTabelle.Range(0, outdoorTop + 1, Me.Sheets.MaxColumns - 1, outdoorBottom + 1, RangeStyle.Row))
            Finally
                ' Finally resumes drawing even if a step above throws, so the sheet does not stay
                ' frozen.
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub Up()
            Try
                ' このメソッドによる一時的な表示順の乱れを表示しないように、描画を停止する
                Me.Sheets.BeginUpdate()

                ' 選択中の外機情報を取得する
                Dim outdoorTop As Integer = Me.Sheets.GetSelectedTopRow()
                ' Assumes a row exists above the selection, which CanUp reports.
                Dim outdoorBottom As Integer = Me.Sheets.GetSelectedBottomRow()

                ' 外機を1つ上に上げた結果の表示順でデータを生成する
                Dim outdoor As OutdoorSetting = DirectCast(Me.Sheets.Rows(outdoorTop - 1).Tag, OutdoorSetting)
                ' Removing index outdoorTop - 1 first shifts the block up by one, so inserting at
                ' outdoorBottom places the unit just after the block. For example, with rows 2 to
                ' 3 selected, item 1 is removed and reinserted at 3, giving 2, 3, 1 at indexes 1
                ' to 3.
                Settings.OutdoorSettings.Remove(outdoor)
                Settings.OutdoorSettings.Insert(outdoorBottom, outdoor)

                ' 外機を表示する
                For i As Integer = outdoorTop - 1 To outdoorBottom
                    ' 表の行を更新する。ここで外機の番号の更新や合計台数も更新される。
                    Me.SetData(i, Me.Settings.OutdoorSettings.Item(i))
                Next

                Me.Sheets.ActivePosition = New Position(Me.Sheets.ActivePosition.Column, outdoorTop - 1)

                ' The selected units now sit one row higher, from outdoorTop - 1 to outdoorBottom
                ' - 1.
                Me.Sheets.UIReSelection(New GrapeCity.Win.ElTabelle.Range(0, outdoorTop - 1, Me.Sheets.MaxColumns - 1, outdoorBottom - 1, RangeStyle.Row))
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Private Sub CalculateCapacity(ByVal row As Integer, ByVal outdoor As OutdoorSetting)
            ' Only units with automatic capacity are recalculated, and cells are refreshed when
            ' the recalculation succeeds.
            If outdoor.CapacityAuto = True Then
                Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment)

                ' When the update does not return OK, the cells keep the values SetData already
                ' wrote.
                If details.UpdateSelectedCapacity() = ConnectingResult.OK Then
                    Me.Sheets.SetValue(Columns.CapacityRank, row, details.CapacityName)
                    Me.Sheets.SetValue(Columns.ConnectCount, row, details.ConnectedIndoorNo.Count)
                    Me.Sheets.SetValue(Columns.ConnectRate, row, details.ConnectedRatePercent)
                    Me.Sheets.SetValue(Columns.CapacitySize, row, details.CapacitySize)
                End If
            End If
        End Sub

        Public Sub ChangeSheetStyle()
            Try
                ' All three steps run with drawing suspended, and Finally resumes drawing even if
                ' one of them throws.
                Me.Sheets.BeginUpdate()

                Call Me.ChangeCellDigits()

                Call Me.ChangeHeaderUnits()

                ' Recalculation follows the header change so that capacity values match the newly
                ' labelled unit.
                Call Me.ReCalculate()


            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Private Sub ChangeCellDigits()
            Dim properties As New List(Of Integer)
            properties.Add(Columns.ActualMainPipeLength)
            properties.Add(Columns.EquivalentMainPipeLength)

            ' The integer part always shows at least one digit. DecimalDigit adds that many fixed
            ' decimals; for example, 2 gives "########0.00" and 0 leaves "########0".
            Dim digitCharacter As String = "########0"
            If Settings.OptionSetting.View.DecimalDigit <> 0 Then
                digitCharacter &= "." & "0".PadLeft(Settings.OptionSetting.View.DecimalDigit, "0"c)
            End If

            For Each i As Integer In properties
                Dim editor As Editors.NumberEditor = DirectCast(Me.Sheets.Columns(i).Editor, Editors.NumberEditor)
                ' New NumberFormat objects are built around the existing prefixes, suffixes, zero
                ' text and null text, so only the digit pattern changes, for both display and edit
                ' formats.
                editor.DisplayFormat = New Editors.NumberFormat(digitCharacter, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
                editor.Format = New Editors.NumberFormat(digitCharacter, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
                ' The changed editor is assigned back to the column so the sheet uses the new
                ' formats.
                Me.Sheets.Columns(i).Editor = editor
            Next
        End Sub

        Private Sub ChangeHeaderUnits()
            Dim view As ViewOptionEntity = Settings.OptionSetting.View

            ' Groups header positions by unit enum; the length unit maps to both pipe-length
            ' columns, and all positions are in header row 0.
            Dim units As New VALRIVIA.Framework.Collections.GenericMultiMap(Of [Enum], Position)
            units.Add(view.CapacityUnit, New Position(Columns.CapacitySize, 0))
            units.Add(view.LengthUnit, New Position(Columns.EquivalentMainPipeLength, 0))
            units.Add(view.LengthUnit, New Position(Columns.ActualMainPipeLength, 0))

            Dim unit As New SheetHeaderHelper()

            For Each u As [Enum] In units.Keys
                For Each p As Position In units(u)
                    ' Each caption is rebuilt from its current text, so
                    ' SheetHeaderHelper.GetTextWithUnit determines how an existing unit suffix is
                    ' handled.
                    Me.Sheets.ColumnHeaders.Item(p.Column, p.Row).Caption = unit.GetTextWithUnit(Me.Sheets.ColumnHeaders.Item(p.Column, p.Row).Caption, u)
                Next
            Next
        End Sub

        Public Sub ResetValue()
            Try
                Me.Sheets.BeginUpdate()

                For i As Integer = 0 To Me.Sheets.MaxRows - 1
                    ' Re-renders every row from its own Tag through SetData, which also
                    ' recalculates auto-capacity units.
                    Me.SetData(i, Me.GetValue(i))
                Next
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Only the CapacitySize cell is refreshed, because it is the value that depends on the
        ''' capacity unit changed in ChangeSheetStyle.
        ''' </summary>
        Private Sub ReCalculate()
            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                Dim outdoor As OutdoorSetting = DirectCast(Me.Sheets.Rows(i).Tag, OutdoorSetting)
                Dim details As New OutdoorDetails(outdoor, Settings, _equipment)
                Me.Sheets.SetValue(Columns.CapacitySize, i, details.CapacitySize)
            Next
        End Sub

        Private Sub Numbering()
            ' Collects indoor units already renumbered, so an indoor reached from a later row
            ' keeps the number given by the first row that listed it.
            Dim settings As New List(Of IndoorSetting)

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                Dim outdoor As OutdoorSetting = DirectCast(Me.Sheets.Rows(i).Tag, OutdoorSetting)
                Dim details As New OutdoorDetails(outdoor, Me.Settings, _equipment)

                If details.ConnectedIndoorNo.Count <> 0 Then
                    For Each indoor As IndoorSetting In details.ConnectedIndoorSetting
                        If settings.Contains(indoor) = False Then
                            ' Indoor units take the 1-based position of their outdoor row,
                            ' matching the No assigned to that outdoor below; for example, row 0
                            ' gives number 1.
                            indoor.OutdoorUnitNo = i + 1
                            settings.Add(indoor)
                        End If
                    Next
                End If

                outdoor.No = i + 1
                ' The display order becomes the unit numbering, and the No cell is updated to
                ' match.
                Me.Sheets.SetValue(Columns.No, i, outdoor.No)
            Next
        End Sub

    End Class
End Namespace
