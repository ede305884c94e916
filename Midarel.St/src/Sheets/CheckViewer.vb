' Fills a check-result grid for one outdoor refrigerant line and restyles its cells. SetValue
' clears the Spec, Value and Result columns, shows or hides the FS-unit rows by unit type, and
' writes the line's header values. It then runs a SystemChecker for the line and writes one row
' per returned item, using each item's No directly as the row index. After the items it derives
' the overall verdict in the TotalCheck row, bands the visible rows with alternating colors and
' autofits. ChangeSheetStyle runs separately and reapplies decimal digits and length-unit captions
' from the current option settings, and both wrap their writes in BeginUpdate/EndUpdate with
' EndUpdate in Finally.
#Region "Imports"

Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.UI.Forms.Control
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Midarel.St.Extensions.ElTabelle.Editors

#End Region

Namespace Sheets

    ''' <summary>
    ''' Cell positions come from the nested Columns and Rows constants, and checker result numbers
    ''' are used as row indices, so the Rows numbering has to line up with the checker's item
    ''' numbers.
    ''' </summary>
    Public Class CheckViewer
        Inherits AbstractSheets

        ''' <summary>
        ''' 設備設定を表します。
        ''' </summary>
        ''' <remarks></remarks>
        Private _equipment As Midarel.Entity.EquipmentEntity

#Region "Constructors"

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' シートマネージャを生成し、初期化を行います。
        ''' </summary>
        ''' <param name="sheets">対象となるシートオブジェクト</param>
        ''' <param name="settings">すべての設定値</param>
        ''' <param name="equipment">設備設定</param>
        ''' -----------------------------------------------------------------------------
        Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(sheets, settings)

            ' Kept for SetValue, which hands it with the settings to a new SystemChecker on every
            ' call.
            Me._equipment = equipment
        End Sub

#End Region

        ''' <summary>
        ''' Blanks the Spec, Value and Result columns of every row; the Name column and column 4
        ''' (Determinate) keep their contents, and row visibility is not reset here.
        ''' </summary>
        Public Sub Clear()
            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                Me.Sheets.SetValue(Columns.Spec, i, System.String.Empty)
                Me.Sheets.SetValue(Columns.Value, i, System.String.Empty)
                Me.Sheets.SetValue(Columns.Result, i, System.String.Empty)
            Next
        End Sub

        ''' <summary>
        ''' Order matters here: visibility by unit type is set first, and the checker loop then sets
        ''' Hidden for each row it returns, so a checker item can override the FS-unit ranges;
        ''' banding runs last so it sees the final hidden state.
        ''' </summary>
        Public Sub SetValue(ByVal detail As OutdoorDetails)

            Try

                Me.Sheets.BeginUpdate()

                Me.Clear()

                Me.ChangeRowVisible(detail.UnitType)

                '改頁１行目へ
                Me.Sheets.ActivePosition = New Position(0, 0)

                Me.ChangeItemCaption(detail)

                Dim sm As Manager.UnitManager = Manager.UnitManager.Instance

                Me.Sheets.SetValue(Columns.Value, Rows.SystemName, sm.GetUnitEntity(detail.UnitType).Name)
                Me.Sheets.SetValue(Columns.Value, Rows.BuildingNo, Me.Settings.SystemSetting.PropertyNo)
                Me.Sheets.SetValue(Columns.Value, Rows.BuildingName, Me.Settings.SystemSetting.PropertyName)
                Me.Sheets.SetValue(Columns.Value, Rows.LineNo, detail.RefrigerantNo)
                Me.Sheets.SetValue(Columns.Value, Rows.LineName, detail.Name)
                Me.Sheets.SetValue(Columns.Value, Rows.RefrigerativeAdd, detail.AdditionalRefrigerant)

                Me.Sheets.SetValue(Columns.Value, Rows.TotalCheck, "-")

                '20140206 仕様設定「PS以降の表記」
                If Me.Settings.OptionSetting.Specify.HorsepowerCheck = True Then
                    Me.Sheets.SetValue(Columns.Value, Rows.OutdoorCapacity, detail.HorsePower)
                Else
                    Dim txt As String = String.Empty

                    ' With HorsepowerCheck off the capacity shows cooling/heating to two decimals,
                    ' e.g. 12.5 and 14 give "12.50/14.00"; when heating is not output the heating
                    ' part is "--", giving "12.50/--".
                    txt = String.Format("{0:f2}/{1}",
                                         detail.CoolingCapacity,
                                         If(detail.IsOutputHeating = True, detail.HeatingCapacity.ToString("f2"), "--"))

                    Me.Sheets.SetValue(Columns.Value, Rows.OutdoorCapacity, txt)
                End If

                Me.Sheets.SetValue(Columns.Value, Rows.OutdoorCount, detail.Combination.Count)
                Me.Sheets.SetValue(Columns.Value, Rows.OutdoorPosition, detail.OutdoorUnitPosition)

                Me.Sheets.SetValue(Columns.Value, Rows.IndoorTotalCount, detail.ConnectedIndoorNo.Count)

                If Me.Settings.OptionSetting.Specify.HorsepowerCheck = True Then
                    Me.Sheets.SetValue(Columns.Value, Rows.IndoorTotalCapacity, detail.ConnectedTotalHp)
                Else
                    ' Unlike the outdoor capacity, both indoor totals are always formatted here,
                    ' with no "--" case.
                    Me.Sheets.SetValue(Columns.Value, Rows.IndoorTotalCapacity, String.Format("{0:f2}/{1:f2}", detail.ConnectedTotalCoolingCapacity, detail.ConnectedTotalHeatingCapacity))
                End If

                '総合結果
                Dim totalResult As Boolean = True
                ' totalResult tracks DisplayResult and totalValueResult tracks ValueResult; both
                ' start True and can only flip to False.
                Dim totalValueResult As Boolean = True
                Dim checker As New Calculater.SystemChecker(Me.Settings, _equipment)
                For Each item As ResultEntity In checker.Check(detail.No)
                    If Not item.Valid Then
                        ' An invalid item hides its row and writes nothing, so that row keeps the
                        ' blanks left by Clear.
                        Me.Sheets.Rows(item.No).Hidden = True
                        Continue For
                    End If

                    Me.Sheets.Rows(item.No).Hidden = False

                    Dim txt As String = String.Empty
                    ' Spec text: both limits zero gives empty text; MinValue zero alone gives just
                    ' the maximum, e.g. "150"; otherwise "max / min", e.g. MaxValue 50 and
                    ' MinValue 5 give "50 / 5".
                    If item.MinValue = 0.0 Then
                        If item.MaxValue <> 0.0 Then
                            txt = item.MaxValue.ToString
                        End If
                    Else
                        txt = String.Format("{0} / {1}", item.MaxValue, item.MinValue)
                    End If
                    Me.Sheets.SetValue(Columns.Spec, item.No, txt)
                    ' The effective value is shown only when there is spec text, so an item with
                    ' no limits shows only its result.
                    If String.IsNullOrEmpty(txt) = False Then Me.Sheets.SetValue(Columns.Value, item.No, item.EffectiveValue)
                    Me.Sheets.SetValue(Columns.Result, item.No, item.DisplayResult)

                    '説明追記
                    Me.Sheets.SetValue(4, item.No, item.Determinated)

                    '総合結果
                    If totalResult = True AndAlso item.DisplayResult = CheckResult.NG Then
                        totalResult = False
                    End If

                    If totalValueResult = True AndAlso item.ValueResult = CheckResult.NG Then
                        totalValueResult = False
                    End If

                Next

                ' Verdict: OK when no ValueResult is NG; Any when some ValueResult is NG but no
                ' DisplayResult is; NG otherwise. E.g. one item with ValueResult NG and
                ' DisplayResult not NG yields Any; no valid items at all yields OK.
                If totalValueResult = True Then
                    Me.Sheets.SetValue(Columns.Result, Rows.TotalCheck, CheckResult.OK)
                ElseIf totalResult = True Then
                    Me.Sheets.SetValue(Columns.Result, Rows.TotalCheck, CheckResult.Any)
                Else
                    Me.Sheets.SetValue(Columns.Result, Rows.TotalCheck, CheckResult.NG)
                End If

                ' Runs only after every Hidden flag is final, because the banding counts visible
                ' rows.
                SetAlternateColor()

                Autofit()

            Finally

                Me.Sheets.EndUpdate()

            End Try
        End Sub

        ''' <summary>
        ''' Called apart from SetValue to apply the current decimal-digit and length-unit options to
        ''' the cell editors; cell values are not touched.
        ''' </summary>
        Public Sub ChangeSheetStyle()

            Try

                Me.Sheets.BeginUpdate()

                '小数桁の更新
                Me.ChangeCellDigits()

                '単位の変換
                Me.ChangeCellUnits()

            Finally

                Me.Sheets.EndUpdate()

            End Try

        End Sub

        Private Sub ChangeCellDigits()

            '小数桁の更新
            For row As Integer = 13 To 25
                ' Rows 13 to 25 are ActualPipeTotalExtension through OutdoorBetweenHead in the
                ' Rows constants.
                Me.ChangeCellDigits(row)
            Next
            '※負荷率は無し

            For row As Integer = 28 To 30
                ' Rows 28 to 30 are MaxActualLengthBetweenFSUnitAndIndoor through
                ' MaxActualLengthBetweenFsUnitAndWired.
                Me.ChangeCellDigits(row)
            Next
            ' Row 34 is ActualLengthOneBranchMultiPortFSUnit; rows 26, 27, 31 to 33 and 35 get no
            ' digit format here.
            Me.ChangeCellDigits(34)

        End Sub

        Private Sub ChangeCellDigits(ByVal row As Integer)
            ' DirectCast yields Nothing for a cell without an editor, which is skipped, but throws
            ' InvalidCastException if the Value cell carries another editor type.
            Dim editor As NumberEditor = DirectCast(Me.Sheets.Item(Columns.Value, row).Editor, NumberEditor)
            If editor Is Nothing Then Exit Sub

            Me.SetDigits(editor)

            Me.Sheets.Item(Columns.Value, row).Editor = editor

        End Sub

        Private Sub ChangeCellUnits()
            ' The combo items are taken from DeepClone of the Determinate column's editor, and
            ' that one resulting editor is set on every cell of the column.
            Dim editor1 As SuperiorComboEditor = DirectCast(Me.Sheets.Columns(Columns.Determinate).Editor.DeepClone, SuperiorComboEditor)
            For Each item As ComboItem In editor1.Items
                If TypeOf (item.Value) Is Integer Then
                    Select Case DirectCast((item.Value), Integer)
                        Case 2,
                             6,
                             11

                            ' Items with value 2, 6 or 11 use their caption as a format string
                            ' filled with the length-unit mark from the view options; value 12
                            ' gets the number 16; other values and non-Integer items keep their
                            ' caption.
                            item.Content = String.Format(item.Content.ToString, PhysicalUnitStrings.GetMark(Me.Settings.OptionSetting.View.LengthUnit))

                        Case 12

                            item.Content = String.Format(item.Content.ToString, 16)

                        Case Else

                    End Select
                End If
            Next

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                Me.Sheets.Item(Columns.Determinate, i).Editor = editor1
            Next
        End Sub

        ''' <summary>
        ''' Gives the cell a fresh NumberEditor with the digit pattern from SetDigits; arguments are
        ''' column then row, as in Sheets.Item.
        ''' </summary>
        Private Sub ChangeToNumberEditor(ByVal column As Integer, ByVal row As Integer)
            Dim ed1 As New NumberEditor
            Me.SetDigits(ed1)
            Me.Sheets.Item(column, row).Editor = ed1
        End Sub

        Private Sub ChangeToTextEditor(ByVal column As Integer, ByVal row As Integer)
            Dim ed1 As New TextEditor
            Me.Sheets.Item(column, row).Editor = ed1
        End Sub

        ''' <summary>
        ''' Writes column 0 (Name) of row 17, which Rows calls ActualMainPipeMaxLength: message 1700
        ''' for Double selection mode, 1701 otherwise.
        ''' </summary>
        Private Sub ChangeItemCaption(ByVal outdoorDetail As OutdoorDetails)
            If outdoorDetail.IndoorSelectionMode = IndoorSelectionMode.Double Then
                Me.Sheets.SetValue(0, 17, Me.Sheets.MessageManager.GetMessage(1700))
            Else
                Me.Sheets.SetValue(0, 17, Me.Sheets.MessageManager.GetMessage(1701))
            End If
        End Sub

        ''' <summary>
        ''' Builds the pattern from DecimalDigit: 0 gives "########0", 2 gives "########0.00" since
        ''' "0" is left-padded with zeros to that width; prefixes, suffixes and zero/null texts are
        ''' carried over from the editor's current formats.
        ''' </summary>
        Private Sub SetDigits(ByVal editor As NumberEditor)
            Dim sb As New Text.StringBuilder
            sb.Append("########0")
            If Me.Settings.OptionSetting.View.DecimalDigit <> 0 Then
                sb.Append(".")
                sb.Append("0".PadLeft(Me.Settings.OptionSetting.View.DecimalDigit, "0"c))
            End If

            ' DisplayFormat and Format are rebuilt separately because each keeps its own prefix,
            ' suffix, zero and null settings.
            editor.DisplayFormat = New GrapeCity.Win.ElTabelle.Editors.NumberFormat(sb.ToString, editor.DisplayFormat.PositivePrefix, editor.DisplayFormat.PositiveSuffix, editor.DisplayFormat.NegativePrefix, editor.DisplayFormat.NegativeSuffix, editor.DisplayFormat.Zero, editor.DisplayFormat.Null)
            editor.Format = New GrapeCity.Win.ElTabelle.Editors.NumberFormat(sb.ToString, editor.Format.PositivePrefix, editor.Format.PositiveSuffix, editor.Format.NegativePrefix, editor.Format.NegativeSuffix, editor.Format.Zero, editor.Format.Null)
        End Sub

        ''' <summary>
        ''' Rows 28 to 31 are hidden unless the unit type can connect an FS unit, rows 34 and 35
        ''' unless it can connect a multi-port FS unit; rows 32 and 33 are left alone.
        ''' </summary>
        Private Sub ChangeRowVisible(ByVal unitType As UnitTypes)

            '接続ユニットのみに適用は
            For i As Integer = Rows.MaxActualLengthBetweenFSUnitAndIndoor To Rows.HeightDiffBetweenIndoorsInSameFSUnit
                Me.Sheets.Rows(i).Hidden = Not unitType.IsConnectableFSUnit
            Next

            For i As Integer = Rows.ActualLengthOneBranchMultiPortFSUnit To Rows.ActualLengthTotalBranchMultiPortFSUnit
                Me.Sheets.Rows(i).Hidden = Not unitType.IsConnectableMultiPortFSUnit
            Next

        End Sub

        Private Sub SetAlternateColor()

            ' Skips for a non-default AlternateColor mode; the empty-pattern check below also
            ' keeps the Mod from dividing by zero.
            If Me.Sheets.AlternateColor <> AlternateColor.Default Then Exit Sub

            If Me.Sheets.RowColorPattern.Length = 0 Then Exit Sub

            ' Every visible row gets borders in the grid line's color and style, converted once
            ' before the loop.
            Dim border As New BorderLine(Me.Sheets.GridLine.Color, ConvertGridLineStyleToBorder(Me.Sheets.GridLine.Style))

            Dim count As Integer = 0
            For rowIndex As Integer = 0 To Me.Sheets.MaxRows - 1

                If Not Me.Sheets.Rows(rowIndex).Hidden Then
                    ' The color index counts visible rows only, so bands keep alternating across
                    ' hidden rows: with a two-color pattern and row 1 hidden, rows 0, 2 and 3 get
                    ' colors 0, 1 and 0.
                    Dim colorKey As Integer = count Mod Me.Sheets.RowColorPattern.Length
                    Me.Sheets.Rows(rowIndex).BackColor = Me.Sheets.RowColorPattern(colorKey)
                    Me.Sheets.Rows(rowIndex).SetBorder(border, GrapeCity.Win.ElTabelle.Borders.AllBorders)

                    count += 1
                End If
            Next

        End Sub
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' GridLineStyleをBorderに変換する
        ''' </summary>
        ''' <param name="gridLineStyle"></param>
        ''' <returns></returns>
        ''' -----------------------------------------------------------------------------
        Private Function ConvertGridLineStyleToBorder(ByVal gridLineStyle As GridLineStyle) As BorderLineStyle
            ' Maps each GridLineStyle to the BorderLineStyle of the same name; any other value
            ' throws ArgumentException, which propagates out of SetValue after EndUpdate runs.
            Select Case gridLineStyle
                Case GridLineStyle.Dash
                    Return BorderLineStyle.Dash
                Case GridLineStyle.DashDot
                    Return BorderLineStyle.DashDot
                Case GridLineStyle.DashDotDot
                    Return BorderLineStyle.DashDotDot
                Case GridLineStyle.Dot
                    Return BorderLineStyle.Dot
                Case GridLineStyle.None
                    Return BorderLineStyle.None
                Case GridLineStyle.Solid
                    Return BorderLineStyle.Solid
                Case GridLineStyle.Double
                    Return BorderLineStyle.Double
                Case Else
                    Throw New ArgumentException("変換できないスタイルです。", "gridLineStyle")
            End Select
        End Function

#Region "Classes"

        ''' <summary>
        ''' 列を表します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Class Columns

            ''' <summary>
            ''' Column indices; Determinate (4) receives each item's Determinated text and holds the
            ''' combo editor rebuilt by ChangeCellUnits.
            ''' </summary>
            Public Const Name As Integer = 0
            Public Const Spec As Integer = 1
            Public Const Value As Integer = 2
            Public Const Result As Integer = 3
            Public Const Determinate As Integer = 4

        End Class

        ''' <summary>
        ''' 行を表します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Class Rows

            ''' <summary>
            ''' Row indices used for the header values and for the ranges in ChangeCellDigits and
            ''' ChangeRowVisible; checker items address rows by their No.
            ''' </summary>
            Public Const SystemName As Integer = 0
            Public Const BuildingNo As Integer = 1
            Public Const BuildingName As Integer = 2
            Public Const LineNo As Integer = 3
            Public Const LineName As Integer = 4
            Public Const RefrigerativeAdd As Integer = 5
            Public Const TotalCheck As Integer = 6
            Public Const OutdoorCapacity As Integer = 7
            Public Const OutdoorCount As Integer = 8
            Public Const OutdoorPosition As Integer = 9
            Public Const IndoorTotalCount As Integer = 10
            Public Const IndoorTotalCapacity As Integer = 11
            Public Const OutdoorCapacityRate As Integer = 12
            Public Const ActualPipeTotalExtension As Integer = 13
            Public Const EquivalentPipeMaxLength As Integer = 14
            Public Const ActualPipeMaxLength As Integer = 15
            Public Const EquivalentMainPipeMaxLength As Integer = 16
            Public Const ActualMainPipeMaxLength As Integer = 17
            Public Const FirstDivergencePipeMaxLength As Integer = 18
            Public Const OutdoorBetweenPipeMaxLength As Integer = 19
            Public Const OutdoorConnectPipeTotalLength As Integer = 20
            Public Const IndoorConnectPipeLengthReal As Integer = 21
            Public Const DivergenceMaxLength As Integer = 22
            Public Const OutInBetweenHead As Integer = 23
            Public Const IndoorBetweenHead As Integer = 24
            Public Const OutdoorBetweenHead As Integer = 25
            Public Const IndoorParentSetting As Integer = 26
            Public Const IndoorCorrectionCapacity As Integer = 27

            ''' <summary>
            ''' The 28 to 31 and 34 to 35 blocks are the ranges ChangeRowVisible toggles by unit
            ''' type, so renumbering them changes which rows get hidden.
            ''' </summary>
            Public Const MaxActualLengthBetweenFSUnitAndIndoor As Integer = 28
            Public Const MaxEquivalentLengthInGroupOfTheFSUnit As Integer = 29
            Public Const MaxActualLengthBetweenFsUnitAndWired As Integer = 30
            Public Const HeightDiffBetweenIndoorsInSameFSUnit As Integer = 31
            Public Const UseHighHeatingMode As Integer = 32
            Public Const OverLimitOfOneLantaliaLink As Integer = 33
            Public Const ActualLengthOneBranchMultiPortFSUnit As Integer = 34
            Public Const ActualLengthTotalBranchMultiPortFSUnit As Integer = 35

        End Class

#End Region

    End Class

End Namespace
