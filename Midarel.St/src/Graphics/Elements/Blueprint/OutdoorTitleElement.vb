' Draws the specification box for an outdoor unit. GetTitleTable builds a one-row DataTable with a
' column for each title blueprint present in the drawing, captioned with that blueprint's text and
' filled by GetColumnText from the unit's outdoor details and the settings. Draw then walks the
' columns and skips those IsTitleVisible turns off. It writes each caption at X 924 with the value
' to its right, one line per visible column from the OutdoorTitleStart blueprint's top, then
' frames the block with four lines. Columns are tied to their meaning only by their names, which
' are the numeric Columns values as strings.
Imports Midarel.St.Graphics.Elements.Blueprint.Component
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Namespace Graphics.Elements.Blueprint
    ''' <summary>
    ''' 屋外機タイトル出力クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorTitleElement
        Inherits AbstractElement

        ''' <summary>
        ''' Values 0 to 10 must keep the same order as the titleName array in GetTitleTable, because
        ''' a column's name is its array index and is matched against these values.
        ''' </summary>
        Private Enum Columns
            Line = 0
            '品名
            Name
            '形式
            Type
            '品番
            Model
            '出力
            Power
            '屋外機容量
            OutdoorCapacity
            '室内機冷房容量
            IndoorCoolingCapacity
            '室内機暖房容量
            IndoorHeatingCapacity
            '設置位置
            Position
            '室温
            Temperature
            '追加冷媒重量
            Refrigerant
        End Enum

#Region "       CONSTRUCTOR"
        ''' <summary>
        ''' 新しいインスタンスを生成します
        ''' </summary>
        ''' <param name="baseGraphics"></param>
        ''' <param name="drawing"></param>
        ''' <remarks></remarks>
        Public Sub New(baseGraphics As IDesignGraphics, drawing As Entity.DrawingEntity, defaultDrawing As Func(Of Entity.DocumentDrawingEntity))
            MyBase.New(baseGraphics)

            Me._drawing = drawing
            Me._defauntDrawing = defaultDrawing
        End Sub
#End Region

#Region "       CONST"
        ''' <summary>
        ''' タイトルのフォントサイズ
        ''' </summary>
        ''' <remarks></remarks>
        Private Const FontSize As Single = 16.0F
#End Region

#Region "       MEMBER VARIABLE"

        ''' <summary>
        ''' ドローイングを取得します。
        ''' </summary>
        ''' <remarks></remarks>
        Private _drawing As DrawingEntity

        Private _defauntDrawing As Func(Of Entity.DocumentDrawingEntity)

#End Region

#Region "       Methods"

        ''' <summary>
        ''' タイトルの描画を行います。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Public Sub Draw(unit As DrawItemEntity)

            'テキスト情報を取得します
            Dim titleTable As DataTable = Me.GetTitleTable(unit)
            '印字開始座標を取得します
            Dim startBP As DesignEntity = _drawing.GetBlueprintCollection("OutdoorTitleStart", True)(0)
            'セルの横幅を取得します
            Dim cellHorizontalSize As Integer = CInt(FontSize * 0.5)
            'セルの縦幅を取得します
            Dim cellVerticalSize As Integer = CInt(cellHorizontalSize + FontSize)
            '全体の横幅を取得します
            Dim totalHorizontalSize As Integer = 0
            '全体の縦幅を取得します
            Dim totalVerticalSize As Integer = 0

            'テキストの描画を行います
            For columnIndex As Integer = 0 To titleTable.Columns.Count - 1

                ' With FontSize 16, each line is CInt(8 + 16) = 24 high and the frame margin unit
                ' is 8. Hidden columns draw nothing and do not advance totalVerticalSize, so the
                ' visible lines close up with no gaps.
                If Me.IsTitleVisible(CInt(titleTable.Columns(columnIndex).ColumnName)) Then
                    'カラム内容を取得します
                    Dim column = titleTable.Columns(columnIndex)
                    'カラム名の描画を行います
                    DrawText(String.Empty, column.Caption, 924, startBP.Top + totalVerticalSize, FontSize, False, False, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                    'テキストの描画を行います
                    For rowIndex As Integer = 0 To titleTable.Rows.Count - 1
                        ' The table has a single row, so values go at startBP.Left * 6; any
                        ' further row would step right by another startBP.Left.
                        Dim row = titleTable.Rows(rowIndex)
                        DrawText(String.Empty, row(column).ToString(), CInt(startBP.Left * (6 + rowIndex)), startBP.Top + totalVerticalSize, FontSize, False, False, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                        ' The frame width is estimated at 14 units per character of the longest
                        ' value, not measured from the rendered text.
                        totalHorizontalSize = Math.Max(totalHorizontalSize, CInt(14.0 * row(column).ToString.Length))
                    Next

                    'タイトルの縦幅を加算します
                    totalVerticalSize += cellVerticalSize
                End If
            Next
            'タイトル枠
            Dim frameRec As Rectangle = New Rectangle(924 - cellHorizontalSize, startBP.Top - cellHorizontalSize * 3, startBP.Left * 6 + totalHorizontalSize - 924 + cellHorizontalSize, totalVerticalSize + cellHorizontalSize * 2)
            ' The frame runs from X 916 to startBP.Left * 6 plus the width estimate, and from 24
            ' above the start top to 8 above the start top plus totalVerticalSize. For Left 200,
            ' Top 50, three visible columns and a 20-character longest value, it spans (916, 26)
            ' to (1480, 114).
            DrawLine(frameRec.Left, frameRec.Top, frameRec.Right, frameRec.Top)
            DrawLine(frameRec.Right, frameRec.Top, frameRec.Right, frameRec.Bottom)
            DrawLine(frameRec.Right, frameRec.Bottom, frameRec.Left, frameRec.Bottom)
            DrawLine(frameRec.Left, frameRec.Bottom, frameRec.Left, frameRec.Top)

        End Sub

        ''' <summary>
        ''' 表示するテキスト情報を取得します。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetTitleTable(unit As DrawItemEntity) As DataTable
            ' The order must match the Columns enum, because each array index becomes the column
            ' name.
            Dim titleName As String() = {
                            "OutdoorTitleLine",
                            "OutdoorTitleName",
                            "OutdoorTitleType",
                            "OutdoorTitleModel",
                            "OutdoorTitlePower",
                            "OutdoorTitleOutdoorCapacity",
                            "OutdoorTitleIndoorCoolingCapacity",
                            "OutdoorTitleIndoorHeatingCapacity",
                            "OutdoorTitlePosition",
                            "OutdoorTitleTemperature",
                            "OutdoorTitleRefrigerant"}
            Dim result As New DataTable
            'タイトルを追加
            For titleNameIndex As Integer = 0 To titleName.Length - 1
                Dim collection As DesignCollection = _drawing.GetBlueprintCollection(titleName(titleNameIndex), True)
                ' Titles with no blueprint add no column. Each column is named by its title's index,
                ' which the Columns enum follows, and shows the blueprint text as its caption.
                If collection.Count = 0 Then Continue For

                result.Columns.Add(titleNameIndex.ToString()).Caption = collection(0).Text
            Next
            'データを追加
            Dim detail As OutdoorDetails = unit.DrawUnit
            ' One row holds the unit's values; each column name is parsed back to its Columns
            ' value to choose the text.
            Dim row = result.NewRow
            For columnIndex As Integer = 0 To result.Columns.Count - 1
                row(columnIndex) = GetColumnText(CInt(result.Columns(columnIndex).ColumnName), detail)
            Next

            result.Rows.Add(row)

            Return result
        End Function

        ''' <summary>
        ''' タイトルのテキストを取得します。
        ''' </summary>
        ''' <param name="columnIndex"></param>
        ''' <param name="detail"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetColumnText(columnIndex As Integer, detail As OutdoorDetails) As String
            Select Case columnIndex
                Case Columns.Line
                    ' The Line column shows the refrigerant line number.
                    Return detail.RefrigerantNo.ToString
                Case Columns.Name
                    Return detail.Name
                Case Columns.Type
                    ' The type text is the name of the unit entity that the UnitManager singleton
                    ' returns for UnitType.
                    Return UnitManager.Instance.GetUnitEntity(detail.UnitType).Name
                Case Columns.Model
                    Return detail.CapacityName
                Case Columns.Power
                    ' Horsepower is followed by the mark of the configured power unit.
                    Return detail.HorsePower & PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.PowerUnit)
                Case Columns.OutdoorCapacity
                    ' Four slash-separated values follow, each with the capacity unit mark:
                    ' cooling, revised cooling, heating and revised heating. The heating pair is
                    ' "--" when IsOutputHeating is false, so 12.5 and 11.25 with heating off read
                    ' 12.50m/11.25m/--m/--m for mark m.
                    Return String.Format("{0:f2}{4}/{1:f2}{4}/{2}{4}/{3}{4}",
                                        detail.CoolingCapacity,
                                        detail.ReviseCoolingCapacity,
                                        If(detail.IsOutputHeating(), detail.HeatingCapacity.ToString("f2"), "--"),
                                        If(detail.IsOutputHeating(), detail.ReviseHeatingCapacity.ToString("f2"), "--"),
                                        PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.CapacityUnit))
                Case Columns.IndoorCoolingCapacity
                    ' Connected indoor totals appear as total/revised (divided)/required; the mark
                    ' follows the bracketed value, not the revised one, e.g. 10.00m/9.50
                    ' (9.00)m/8.00m.
                    Return String.Format("{0:f2}{4}/{1:f2} ({2:f2}){4}/{3:f2}{4}",
                                        detail.ConnectedTotalCoolingCapacity,
                                        detail.ConnectedTotalReviseCoolingCapacity,
                                        detail.ConnectedTotalDivideCoolingCapacity,
                                        detail.ConnectedTotalRequiredCoolingCapacity,
                                        PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.CapacityUnit))
                Case Columns.IndoorHeatingCapacity
                    ' Same layout as the cooling column, but every value becomes "--" when
                    ' IsOutputHeating is false, giving --m/-- (--)m/--m.
                    Return String.Format("{0}{4}/{1} ({2}){4}/{3}{4}",
                                        If(detail.IsOutputHeating(), detail.ConnectedTotalHeatingCapacity.ToString("f2"), "--"),
                                        If(detail.IsOutputHeating(), detail.ConnectedTotalReviseHeatingCapacity.ToString("f2"), "--"),
                                        If(detail.IsOutputHeating(), detail.ConnectedTotalDivideHeatingCapacity.ToString("f2"), "--"),
                                        If(detail.IsOutputHeating(), detail.ConnectedTotalRequiredHeatingCapacity.ToString("f2"), "--"),
                                        PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.CapacityUnit))
                Case Columns.Position
                    ' Codes 1, 2 and 3 map to upper, centre and lower; any other code leaves this
                    ' Select without returning.
                    Select Case detail.OutdoorUnitPosition
                        Case 1
                            Return OptionStrings.PositionUpper
                        Case 3
                            Return OptionStrings.PositionLower
                        Case 2
                            Return OptionStrings.PositionCenter
                    End Select
                Case Columns.Temperature
                    ' Both temperatures come from the system settings rather than the unit, with
                    ' one decimal each, e.g. 27.0c/20.0c for mark c.
                    Dim value As String = String.Format("{0:f1}{2}/{1:f1}{2}",
                                        Settings.SystemSetting.CoolingTemperature,
                                        Settings.SystemSetting.HeatingTemperature,
                                        PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.TemperatureUnit))

                    Dim annotation As String = New AnnotationResource(Settings, Equipment).ReferTechnicalDocumentForFAIntake()
                    ' A non-empty annotation is appended on the same line after four spaces.
                    If Not String.IsNullOrEmpty(annotation) Then
                        value = String.Concat(value, "    ", annotation)
                    End If

                    Return value

                Case Columns.Refrigerant
                    ' The additional refrigerant weight is shown with two decimals and the weight
                    ' unit mark.
                    Return String.Format("{0:f2}{1}",
                                        detail.AdditionalRefrigerant,
                                        PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.GravityUnit))
                Case Else
                    Return String.Empty
            End Select

            ' Reached only through a Position code other than 1, 2 or 3.
            Return String.Empty
        End Function

        ''' <summary>
        ''' タイトルの表示の可否を判定します。
        ''' </summary>
        ''' <param name="columnIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsTitleVisible(columnIndex As Integer) As Boolean
            ' Only Name, Type, Model, Power and the two indoor capacity columns have an output
            ' switch; Line, OutdoorCapacity, Position, Temperature and Refrigerant are drawn
            ' whenever their blueprint exists.
            Select Case columnIndex
                Case Columns.Name
                    Return Settings.OptionSetting.Output.OutdoorNameCheck
                Case Columns.Type
                    Return Settings.OptionSetting.Output.OutdoorTypeCheck
                Case Columns.Model
                    Return Settings.OptionSetting.Output.OutdoorModelCheck
                Case Columns.Power
                    Return Settings.OptionSetting.Output.OutdoorPowerCheck
                Case Columns.IndoorCoolingCapacity
                    Return Settings.OptionSetting.Output.IndoorCoolingCapacityCheck
                Case Columns.IndoorHeatingCapacity
                    Return Settings.OptionSetting.Output.IndoorHeatingCapacityCheck
                Case Else
                    'チェックの対象外であっても表示している
                    Return True
            End Select
        End Function

#End Region

    End Class

End Namespace
