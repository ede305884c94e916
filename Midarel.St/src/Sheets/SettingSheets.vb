' Four grid wrappers, each derived from AbstractSheets, fill a SettingSheet from the shared
' Settings and an EquipmentEntity. InformationViewer writes one outdoor line's details down column
' 0 and redraws whenever CurrentOutdoorNo is assigned. RelayViewer lists every outdoor setting as
' a row with a check code and keeps that row's OutdoorDetails in its Tag for GetValue.
' SystemViewer writes system-wide counts into a single data column, and UnitChangeViewer lists
' change entries and reports whether any unit is changed. Every SetValue writes between
' BeginUpdate and an EndUpdate in a Finally block, and none of the constructors fills the sheet,
' so callers must call SetValue themselves.
Imports GrapeCity.Win.ElTabelle

Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control

Imports Midarel.Entity
Imports Midarel.St.Calculater
Imports Midarel.St.Entity
Imports Midarel.St.Graphics
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control

Namespace Sheets

    ''' <summary>
    ''' システム状態を表示するシート
    ''' </summary>
    Public Class InformationViewer
        Inherits AbstractSheets

#Region " Rows "

        ''' <summary>
        ''' Row indices of the single value column, top to bottom; SetValue clears rows 0 to
        ''' MaxRows-1 and then writes each of these, so the sheet must have at least 13 rows for
        ''' every index to be valid.
        ''' </summary>
        Public Class Rows

            Public Const SystemName As Integer = 0

            Public Const LineNo As Integer = 1

            Public Const LineName As Integer = 2

            Public Const OutdoorCapacity As Integer = 3

            Public Const OutdoorCount As Integer = 4

            Public Const OutdoorPosition As Integer = 5

            Public Const IndoorTotalCount As Integer = 6

            Public Const IndoorTotalCapacity As Integer = 7

            Public Const IndoorConnectRatio As Integer = 8

            Public Const CoolingOutdoorCapacity As Integer = 9

            Public Const CoolingIndoorCapacity As Integer = 10

            Public Const HeatingOutdoorCapacity As Integer = 11

            Public Const HeatingIndoorCapacity As Integer = 12

            Public Sub New()
            End Sub

        End Class

#End Region 'Rows

#Region " Fields "

        ''' <summary>
        ''' Handed to each OutdoorDetails built in SetValue, so the capacity figures are computed
        ''' against this equipment data.
        ''' </summary>
        Private _equipment As EquipmentEntity

        ''' <summary>
        ''' Outdoor number passed to GetOutdoorSetting; a number with no matching setting leaves the
        ''' column blank.
        ''' </summary>
        Private _currentOutdoorNo As Integer

#End Region 'Fields

#Region " Constructors "

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="sheets">シート</param>
        Public Sub New(ByVal sheets As SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity)
            MyBase.New(sheets, settings)

            _equipment = equipment
        End Sub

#End Region 'Constructors

#Region " Properties "

        ''' <summary>
        ''' Assigning always triggers a full redraw, even when the new value equals the old one.
        ''' </summary>
        Public Property CurrentOutdoorNo() As Integer
            Get
                Return _currentOutdoorNo
            End Get
            Set(ByVal value As Integer)
                _currentOutdoorNo = value

                'Sheetの更新
                SetValue()
            End Set
        End Property

#End Region 'Properties

#Region " Method "

        ''' <summary>
        ''' 値を設定する
        ''' </summary>
        Public Sub SetValue()
            ' The Finally block also runs on the early Return below, so EndUpdate is never
            ' skipped.
            Try
                Sheets.BeginUpdate()

                ' Clearing before the lookup means an unknown outdoor number leaves a blank column
                ' instead of the previous line's values.
                For rowIndex = 0 To Sheets.MaxRows - 1
                    Sheets.SetValue(0, rowIndex, String.Empty)
                Next

                'Outdoor情報を取得
                Dim outdoorSetting As OutdoorSetting = Me.Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
                ' No matching outdoor setting: the sheet stays cleared.
                If Nothing Is outdoorSetting Then Return

                '対象の室外機が保持している情報を表示
                Dim detail As New OutdoorDetails(outdoorSetting, Settings, Me._equipment)

                'システム名
                Dim unitData As UnitEntity = UnitManager.Instance.GetUnitEntity(detail.UnitType)
                ' An unknown unit type shows an empty system name rather than failing on a Nothing
                ' entity.
                Dim unitName As String = If(Nothing Is unitData, String.Empty, unitData.Name)

                Sheets.SetValue(0, Rows.SystemName, unitName)

                '冷媒No
                Sheets.SetValue(0, Rows.LineNo, detail.RefrigerantNo)

                'ライン名
                Sheets.SetValue(0, Rows.LineName, detail.Name)

                '室外容量
                If Settings.OptionSetting.Specify.HorsepowerCheck Then
                    ' With HorsepowerCheck on, only the horsepower value is shown instead of the
                    ' cooling/heating pair.
                    Sheets.SetValue(0, Rows.OutdoorCapacity, detail.HorsePower)
                Else
                    ' Heating is pre-formatted as a string because the fallback is the text "--";
                    ' for example cooling 22.4 and heating 25 give "22.40/25.00", or "22.40/--"
                    ' when heating is not output.
                    Dim capacity As String = String.Format("{0:f2}/{1:f2}", _
                                                           detail.CoolingCapacity, _
                                                           If(detail.IsOutputHeating(), detail.HeatingCapacity.ToString("f2"), "--"))
                    Sheets.SetValue(0, Rows.OutdoorCapacity, capacity)
                End If

                '室外台数
                Sheets.SetValue(0, Rows.OutdoorCount, detail.Combination.Count)

                '室外機設置位置
                Sheets.SetValue(0, Rows.OutdoorPosition, detail.OutdoorUnitPosition)

                'ライン内室内機台数
                Sheets.SetValue(0, Rows.IndoorTotalCount, detail.ConnectedIndoorNo.Count)

                '同時容量
                If Settings.OptionSetting.Specify.HorsepowerCheck Then
                    Sheets.SetValue(0, Rows.IndoorTotalCapacity, detail.ConnectedTotalHp)
                Else
                    ' Unlike the outdoor capacity row, the indoor totals are shown as a
                    ' cooling/heating pair without the IsOutputHeating test.
                    Sheets.SetValue(0, Rows.IndoorTotalCapacity, String.Format("{0:f2}/{1:f2}", detail.ConnectedTotalCoolingCapacity, detail.ConnectedTotalHeatingCapacity))
                End If

                '接続率
                Sheets.SetValue(0, Rows.IndoorConnectRatio, detail.ConnectedRatePercent)

                '冷房室外容量
                Sheets.SetValue(0, Rows.CoolingOutdoorCapacity, String.Format("{0:f2}/{1:f2}", detail.CoolingCapacity, detail.ReviseCoolingCapacity))


                '冷房室内容量
                Sheets.SetValue(0, Rows.CoolingIndoorCapacity, String.Format("{0:f2}/{1:f2} ({2:f2})/{3:f2}", _
                                                                        detail.ConnectedTotalCoolingCapacity, _
                                                                        detail.ConnectedTotalReviseCoolingCapacity, _
                                                                        detail.ConnectedTotalDivideCoolingCapacity, _
                                                                        detail.ConnectedTotalRequiredCoolingCapacity))


                '暖房室外容量
                Sheets.SetValue(0, Rows.HeatingOutdoorCapacity, If(detail.IsOutputHeating(), String.Format("{0:f2}/{1:f2}", detail.HeatingCapacity, detail.ReviseHeatingCapacity), "--/--"))

                '暖房室内容量
                Sheets.SetValue(0, Rows.HeatingIndoorCapacity, If(detail.IsOutputHeating(), String.Format("{0:f2}/{1:f2} ({2:f2})/{3:f2}", _
                                                                        detail.ConnectedTotalHeatingCapacity, _
                                                                        detail.ConnectedTotalReviseHeatingCapacity, _
                                                                        detail.ConnectedTotalDivideHeatingCapacity, _
                                                                        detail.ConnectedTotalRequiredHeatingCapacity), "--/--"))

            Finally
                ' Releases the update lock taken by BeginUpdate, whether SetValue finished,
                ' returned early or threw.
                Sheets.EndUpdate()
            End Try


        End Sub

#End Region 'Methods

    End Class

    ''' <summary>
    ''' リレー情報を表示するシート
    ''' </summary>
    Public Class RelayViewer
        Inherits AbstractSheets

#Region " Columns "

        ''' <summary>
        ''' Column indices of the relay list; each row is one outdoor setting.
        ''' </summary>
        Public Class Columns

            Public Const RefrigerantNo As Integer = 0

            Public Const UnitName As Integer = 1

            Public Const WiringSystem As Integer = 2

            Public Const CheckResult As Integer = 3

            Public Sub New()
            End Sub

        End Class

#End Region 'Columns

#Region " Fields "

        Private _equipment As EquipmentEntity

#End Region 'Fields

#Region " Constructor "

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="sheets">シート</param>
        Public Sub New(ByVal sheets As SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity)
            MyBase.New(sheets, settings)

            _equipment = equipment
        End Sub

#End Region 'Constructor

#Region " Method "

        ''' <summary>
        ''' 値を設定する
        ''' </summary>
        Public Sub SetValue()
            Try
                Sheets.BeginUpdate()

                ' Setting MaxRows to 0 first discards the rows of a previous fill before the sheet
                ' is sized to the current outdoor count.
                Sheets.MaxRows = 0
                Sheets.MaxRows = Settings.OutdoorSettings.Count

                'MaxRowsを設定すると選択セルが(0,0)に移動する為
                '  かつイベントを抑止できないため、手動で選択セルを移動する
                If Sheets.MaxRows > 0 Then Sheets.ActivePosition = New Position(0, 0)

                ' Row index equals position in OutdoorSettings, so row n always describes
                ' OutdoorSettings(n).
                For index As Integer = 0 To Settings.OutdoorSettings.Count - 1
                    Dim outdoorSetting As OutdoorSetting = Settings.OutdoorSettings(index)

                    Dim outdoorDetails As New OutdoorDetails(outdoorSetting, Settings, _equipment)

                    '行タグ設定
                    Sheets.Rows(index).Tag = outdoorDetails

                    '冷媒番号
                    Sheets.SetValue(Columns.RefrigerantNo, index, outdoorDetails.RefrigerantNo)

                    'ライン名称
                    Sheets.SetValue(Columns.UnitName, index, outdoorDetails.Name)

                    '配線系統
                    Sheets.SetValue(Columns.WiringSystem, index, outdoorDetails.WiringSystem)

                    'チェック結果
                    Sheets.SetValue(Columns.CheckResult, index, Check(outdoorDetails))
                Next
            Finally
                ' Runs in Finally, so columns are sized to whatever was written even if a row's
                ' calculation throws.
                Autofit()

                Sheets.EndUpdate()
            End Try
        End Sub


        ''' <summary>
        ''' アクティブセル行の値を取得する
        ''' </summary>
        ''' <returns>アクティブセル行の値</returns>
        Public Function GetValue() As OutdoorDetails
            ' After SetValue the active cell is (0,0) whenever rows exist, so this returns the
            ' first line until the user moves.
            Return GetValue(Sheets.ActivePosition.Row)
        End Function

        ''' <summary>
        ''' 選択行の値を取得する
        ''' </summary>
        ''' <param name="rowIndex">選択行</param>
        ''' <returns>選択行の値</returns>
        Public Function GetValue(ByVal rowIndex As Integer) As OutdoorDetails
            ' Out-of-range rows give Nothing; e.g. with MaxRows 3, indices -1 and 3 both return
            ' Nothing.
            If rowIndex < 0 OrElse rowIndex > Sheets.MaxRows - 1 Then Return Nothing

            Return GetRowTag(Of OutdoorDetails)(rowIndex)
        End Function

        ''' <summary>
        ''' チェック：結果を取得します
        ''' </summary>
        ''' <returns>結果</returns>
        Private Function Check(ByVal detail As OutdoorDetails) As Integer
            ' Both flags start True, so a line with no results, or only invalid ones, yields 1.
            Dim isGoodDisplay As Boolean = True
            Dim isGoodCapacity As Boolean = True

            '結果をする
            Dim systemChecker As New SystemChecker(Me.Settings, Me._equipment)

            For Each result As ResultEntity In systemChecker.Check(detail.No)
                ' Results not marked Valid never affect the code.
                If Not result.Valid Then Continue For

                Dim disableDisplay As Boolean = (result.DisplayResult = 2)
                Dim disableCapacity As Boolean = (result.ValueResult = 2)

                ' Once a flag turns False it stays False; e.g. one result with DisplayResult 0 and
                ' ValueResult 2 leaves display True and capacity False, giving 3.
                If isGoodDisplay AndAlso disableDisplay Then isGoodDisplay = False
                If isGoodCapacity AndAlso disableCapacity Then isGoodCapacity = False
            Next

            'チェック結果を表示
            If isGoodCapacity Then
                ' Display failures alone do not change the code while capacity is fine.
                Return 1
            Else
                If isGoodDisplay Then
                    Return 3
                Else
                    Return 2
                End If
            End If
        End Function

#End Region 'Methods

    End Class

    ''' <summary>
    ''' システム情報を表示するシート
    ''' </summary>
    Public Class SystemViewer
        Inherits AbstractSheets

#Region " Constants "

        '値行
        Private Const DataColumn As Integer = 1

#End Region 'Constants

#Region " Rows "

        ''' <summary>
        ''' Row indices of the values written by SetData into the data column.
        ''' </summary>
        Public Class Rows

            Public Const OutdoorCount As Integer = 0

            Public Const IndoorCount As Integer = 1

            Public Const OutdoorBranch As Integer = 2

            Public Const Joint2 As Integer = 3

            Public Const Joint4 As Integer = 4

            Public Const Joint8 As Integer = 5

            Public Const Refrigerant As Integer = 6

            Public Const BmsSystem As Integer = 7

            Public Sub New()
            End Sub

        End Class

#End Region 'Rows

#Region " Fields "

        Private _equipment As EquipmentEntity

#End Region 'Fields

#Region " Constructors "

        ''' <summary>
        ''' Only stores its arguments; the sheet is filled by SetValue.
        ''' </summary>
        Public Sub New(ByVal sheets As SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity)
            MyBase.New(sheets, settings)
            _equipment = equipment
        End Sub

#End Region 'Constructors

#Region " Methods "

        ''' <summary>
        ''' 値を設定する
        ''' </summary>
        Public Sub SetValue()
            Try
                Sheets.BeginUpdate()

                ' The aggregation runs once and serves both the T-shape count and the additional
                ' refrigerant rows.
                Dim result As OutdoorAggregateResult = (New OutdoorOptionAggregator(Settings, _equipment)).Aggregate()

                ' Calculate is called once for each joint size, with 2, 4 and 8.
                Dim counter As New JointCounter(Settings)

                '室外機台数
                SetData(Rows.OutdoorCount, Settings.OutdoorSettings.Count)

                '室内機台数
                SetData(Rows.IndoorCount, Settings.ZoneSetting.Children.Count)

                '室外T字管台数
                SetData(Rows.OutdoorBranch, result.TShapeCount)

                '2本ジョイント台数
                SetData(Rows.Joint2, counter.Calculate(2))

                '4本ジョイント台数
                SetData(Rows.Joint4, counter.Calculate(4))

                '8本ジョイント台数
                SetData(Rows.Joint8, counter.Calculate(8))

                '追加冷媒
                SetData(Rows.Refrigerant, result.AdditionalRefrigerant)

                'BMSシステム
                SetData(Rows.BmsSystem, Convert.ToInt32(Settings.CentralControllerSetting.BmsSystem))

                ' Inside Try, so if an earlier step throws, Autofit is skipped while EndUpdate
                ' still runs.
                Autofit()
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Every value goes to DataColumn; the row index picks which item it is.
        ''' </summary>
        Private Sub SetData(ByVal rowIndex As Integer, ByVal value As Object)
            Me.Sheets.SetValue(DataColumn, rowIndex, value)
        End Sub

#End Region 'Methods

    End Class

    ''' <summary>
    ''' ユニット変更
    ''' </summary>
    Public Class UnitChangeViewer
        Inherits AbstractSheets

#Region " Columns "

        ''' <summary>
        ''' Column indices of the unit change list; the Judge column holds 0 or 1 as written by
        ''' SetValue.
        ''' </summary>
        Public Class Columns

            Public Const UnitName As Integer = 0

            Public Const AfterCapacity As Integer = 1

            Public Const BeforeCapacity As Integer = 2

            Public Const Judge As Integer = 3

            Public Sub New()
            End Sub

        End Class

#End Region 'Columns

#Region " Field "

        Private _equipment As EquipmentEntity

        ''' <summary>
        ''' One row of the sheet per entry, in collection order.
        ''' </summary>
        Private _changeStatus As ChangeStatusCollection

#End Region 'Field

#Region " Constructor "

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="sheets">シート</param>
        Public Sub New(ByVal sheets As SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity, _
                       ByVal changeStatus As ChangeStatusCollection)
            MyBase.New(sheets, settings)

            _equipment = equipment

            Me._changeStatus = changeStatus
        End Sub

#End Region 'Constructor

#Region " Methods "

        ''' <summary>
        ''' ユニット交換チェック(名称)
        ''' </summary>
        ''' <returns>ユニット交換 True:する False:しない</returns>
        Public Function CheckUnitChange() As Boolean
            ' Returns True at the first row whose two capacity cells differ as text or whose Judge
            ' is 0; an empty sheet returns False.
            For row As Integer = 0 To Me.Sheets.MaxRows - 1
                '変更前
                Dim afterName As String = Me.Sheets.GetText(Columns.BeforeCapacity, row)

                '変更後
                Dim beforeName As String = Me.Sheets.GetText(Columns.AfterCapacity, row)

                ' String.Equals is ordinal and case-sensitive; two Nothing values compare equal,
                ' and swapping the two arguments gives the same result.
                If Not String.Equals(afterName, beforeName) Then
                    Return True
                End If

                '判定が「変更有り」ならば変更ありと判定
                If Convert.ToInt32(Me.Sheets.GetValue(Columns.Judge, row)) = 0 Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' 値を設定する
        ''' </summary>
        Public Sub SetValue()
            Try
                Me.Sheets.BeginUpdate()

                '変更したユニット数設定する
                Me.Sheets.MaxRows = _changeStatus.Count

                For rowIndex As Integer = 0 To _changeStatus.Count - 1
                    Dim changeStatus As ChangeStatusEntity = _changeStatus(rowIndex)

                    'ユニットNo
                    Me.Sheets.RowHeaders(0, rowIndex).Caption = changeStatus.No.ToString()

                    'ユニット名
                    Me.Sheets.SetValue(Columns.UnitName, rowIndex, changeStatus.Name)

                    '変更前容量
                    Me.Sheets.SetValue(Columns.BeforeCapacity, rowIndex, changeStatus.BeforeCapacity)

                    '変更後容量
                    Me.Sheets.SetValue(Columns.AfterCapacity, rowIndex, changeStatus.AfterCapacity)

                    '交換後の容量がない場合は交換なし
                    If String.IsNullOrEmpty(changeStatus.AfterCapacity) Then
                        ' A Nothing or empty after capacity stores Judge 0, and any other value
                        ' stores 1.
                        Me.Sheets.SetValue(Columns.Judge, rowIndex, 0)
                    Else
                        Me.Sheets.SetValue(Columns.Judge, rowIndex, 1)
                    End If

                Next

            Finally
                ' Columns are fitted even if filling a row throws partway.
                Autofit()

                Me.Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' インドアユニットを再起的に抽出する
        ''' </summary>
        Private Function GetIndoorUnit(ByVal drawItems As IEnumerable(Of DrawItemEntity)) As DrawItemEntity()
            ' Walks the tree depth-first, adding a parent before its descendants and keeping
            ' sibling order.
            Dim indoors As New List(Of DrawItemEntity)

            For Each item In drawItems
                ' An item with no DrawUnit is not added, but its children are still searched.
                If Not item.DrawUnit Is Nothing AndAlso item.DrawUnit.UnitDataType = DataType.Indoor Then
                    indoors.Add(item)
                End If

                If item.ChildrenCount <> 0 Then
                    indoors.AddRange(GetIndoorUnit(item.Children))
                End If
            Next

            Return indoors.ToArray()
        End Function

#End Region 'Methods

    End Class

End Namespace
