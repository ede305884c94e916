' Shows a project's history list in a sheet, with one row per history entry filled from the
' settings file that entry points to and the HistoryEntity kept in the row tag. SetValue rebuilds
' every row from the project's HistoryCollection, while Add and Remove change the sheet and that
' collection together. The Can properties derive command availability from the selection and from
' the vendor and customer cells of the active row. ChangeSystemSelection rewrites the active
' entry's settings file and updates its mode cell, and column visibility follows the project's
' view setting by column number.
Imports VALRIVIA.Framework
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports Midarel.St.UI.Forms.Control
Imports ElTabelle = GrapeCity.Win.ElTabelle

Namespace Sheets

    Public Class HistoryEditor
        Inherits AbstractSheets

        ''' <summary>
        ''' Editing needs exactly one selected row; CanCopy, CanExportSelected, CanOpenNextWindow
        ''' and CanChangeSystemSelection all build on this.
        ''' </summary>
        Public ReadOnly Property CanEdit As Boolean
            Get
                Return Not (IsNotSelected Or IsMultiSelected)
            End Get
        End Property

        Public ReadOnly Property CanCopy As Boolean
            Get
                Return Me.CanEdit
            End Get
        End Property

        Public ReadOnly Property CanRemove As Boolean
            Get
                Return Not IsNotSelected
            End Get
        End Property

        Public ReadOnly Property CanOpenNextWindow As Boolean
            Get
                If Not Me.CanEdit Then Return False

                ' A vendor equal to the project's vendor allows it and any other non-empty vendor
                ' refuses. An empty vendor defers to the customer cell: an empty customer allows
                ' it, and otherwise the project vendor's available customers decide.
                Dim vendor As String = Me.Sheets.GetValue(Of String)(Columns.Vendor, Me.Sheets.ActivePosition.Row)
                If vendor = _parameter.Project.Vendor Then
                    Return True
                ElseIf String.IsNullOrEmpty(vendor) Then
                    Dim customer As String = Me.Sheets.GetValue(Of String)(Columns.Customer, Me.Sheets.ActivePosition.Row)
                    If String.IsNullOrEmpty(customer) Then Return True
                    Return _vendorManager.GetInformation(_parameter.Project.Vendor).AvailableCustomer.ActualAvailable(customer, True)
                Else
                    Return False
                End If
            End Get
        End Property

        Public ReadOnly Property CanExportSelected As Boolean
            Get
                Return Me.CanEdit
            End Get
        End Property

        Public ReadOnly Property CanExportAll As Boolean
            Get
                ' Exporting everything needs only some selection, not a single row.
                Return Me.CanRemove
            End Get
        End Property

        Public ReadOnly Property CanChangeSystemSelection As Boolean
            Get
                If Me.CanEdit Then
                    ' Mode holds the system selection that SetRow stores as an integer; a row
                    ' whose value is 0 cannot switch.
                    Return Me.Sheets.GetValue(Of Integer)(Columns.Mode, Me.Sheets.ActivePosition.Row) <> 0
                Else
                    Return False
                End If
            End Get
        End Property

        Private ReadOnly Property IsNotSelected As Boolean
            Get
                Dim min As Integer = Me.Sheets.GetSelectedTopRow()
                Dim max As Integer = Me.Sheets.GetSelectedBottomRow()
                ' A negative top or bottom index is treated as no selection.
                Return (min < 0) Or (max < 0)
            End Get
        End Property

        Private ReadOnly Property IsMultiSelected As Boolean
            Get
                Dim min As Integer = Me.Sheets.GetSelectedTopRow()
                Dim max As Integer = Me.Sheets.GetSelectedBottomRow()
                Return Not (min = max)
            End Get
        End Property

        Private _parameter As Parameter

        Private _vendorManager As VendorInformationManager

        Public Sub New(ByVal sheets As SettingSheet, ByVal parameter As Parameter)
            MyBase.New(sheets, Nothing)
            _parameter = parameter
            _vendorManager = New VendorInformationManager()
        End Sub

        Public Sub Add(ByVal history As HistoryEntity)
            Dim manager As New SettingManager

            Dim settings As Settings = manager.Read(history.FilePath)
            ' An entry whose settings file cannot be read is added neither to the sheet nor to the
            ' collection.
            If settings Is Nothing Then Exit Sub

            ' The new row goes at the end, where GetHistoryNo gives it one more than the largest
            ' No above it, and it becomes the selection.
            Me.Sheets.MaxRows += 1
            Dim rowIndex As Integer = Me.Sheets.MaxRows - 1

            SetRow(rowIndex, history, settings)

            Me.Sheets.SetSelectedRange(rowIndex, rowIndex)

            ' The sheet row is added either way, but the collection receives the entry only once.
            If Not _parameter.Project.HistoryCollection.Contains(history) Then
                _parameter.Project.HistoryCollection.Add(history)
            End If
        End Sub

        Public Overrides Sub Remove()
            Try
                Me.Sheets.BeginUpdate()
                Dim targets As ElTabelle.Range() = Me.Sheets.GetSelectedRows()
                Array.Sort(targets, Me)
                Dim movedRows As Integer = 0
                For Each target As ElTabelle.Range In targets
                    For rowIndex As Integer = target.TopRow To target.BottomRow
                        ' movedRows maps each selected index to its current position after earlier
                        ' deletions; with rows 1 and 3 selected, row 1 goes and the old row 3 is
                        ' found at 2. The tag is read and dropped from HistoryCollection before
                        ' RemoveRow, because the row and its tag are gone afterwards.
                        Dim row As ElTabelle.Row = Me.Sheets.Rows(rowIndex - movedRows)
                        Dim history As HistoryEntity = CType(row.Tag, HistoryEntity)
                        _parameter.Project.HistoryCollection.Remove(history)
                        Me.Sheets.RemoveRow(row.Index, 1, False)
                        movedRows += 1
                    Next
                Next
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub SetValue()
            Try
                Me.Sheets.BeginUpdate()

                '一旦、行を削除
                Me.Sheets.MaxRows = 0

                '行を追加
                Me.Sheets.MaxRows = _parameter.Project.HistoryCollection.Count
                ' Clearing and then resizing to the collection's count gives one blank row per
                ' entry, so row i stands for HistoryCollection(i) until sorting. The active cell
                ' moves to the top-left only when a row exists.
                If Me.Sheets.MaxRows > 0 Then
                    Me.Sheets.ActivePosition = New ElTabelle.Position(0, 0)
                End If

                Dim manager As New SettingManager
                For rowIndex As Integer = 0 To _parameter.Project.HistoryCollection.Count - 1
                    Dim history As HistoryEntity = _parameter.Project.HistoryCollection(rowIndex)

                    Dim settings As Settings = manager.Read(history.FilePath)
                    ' An unreadable settings file leaves its row blank and untagged rather than
                    ' removed, so the remaining rows stay aligned with the collection.
                    If settings Is Nothing Then Continue For

                    SetRow(rowIndex, history, settings)
                Next

                ' False because BeginUpdate is already active here.
                HiddenColumns(False)

                SortByNo()
            Finally
                ' In the Finally so column widths are refitted even when filling throws.
                Me.Sheets.AutofitColumnWidth()
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub SetRow(ByVal rowIndex As Integer, ByVal history As HistoryEntity, ByVal settings As Settings)
            '履歴情報を関連付けする
            Me.Sheets.Rows(rowIndex).Tag = history

            '履歴情報を設定
            Me.Sheets.SetValue(Columns.No, rowIndex, GetHistoryNo(rowIndex))
            '外気処理モードは数値
            Me.Sheets.SetValue(Columns.Mode, rowIndex, Convert.ToInt32(settings.SystemSetting.SystemSelection))
            Me.Sheets.SetValue(Columns.Version, rowIndex, settings.SystemSetting.Version)
            Me.Sheets.SetValue(Columns.CreateDate, rowIndex, history.CreateDate)
            Me.Sheets.SetValue(Columns.EditDate, rowIndex, history.EditDate)
            Me.Sheets.SetValue(Columns.Building, rowIndex, settings.SystemSetting.Building)
            Me.Sheets.SetValue(Columns.PropertyNo, rowIndex, settings.SystemSetting.PropertyNo)
            Me.Sheets.SetValue(Columns.PropertyName, rowIndex, settings.SystemSetting.PropertyName)
            Me.Sheets.SetValue(Columns.CustomerName, rowIndex, settings.SystemSetting.CustomerName)
            Me.Sheets.SetValue(Columns.ContactName, rowIndex, settings.SystemSetting.ContactName)
            Me.Sheets.SetValue(Columns.Address, rowIndex, settings.SystemSetting.Address)
            Me.Sheets.SetValue(Columns.InstallerName, rowIndex, settings.SystemSetting.InstallerName)
            Me.Sheets.SetValue(Columns.InstallDate, rowIndex, settings.SystemSetting.InstallDate)
            Me.Sheets.SetValue(Columns.CommissioningDate, rowIndex, settings.SystemSetting.CommissioningDate)
            Me.Sheets.SetValue(Columns.PersonInCharge, rowIndex, settings.SystemSetting.PersonInCharge)
            Me.Sheets.SetValue(Columns.Comments, rowIndex, settings.SystemSetting.Comments)
            Me.Sheets.SetValue(Columns.FilePath, rowIndex, history.OutputPath)
            Me.Sheets.SetValue(Columns.Frequency, rowIndex, settings.Frequency)
            Me.Sheets.SetValue(Columns.Customer, rowIndex, settings.Customer)
            Me.Sheets.SetValue(Columns.Vendor, rowIndex, settings.Vendor)

            '背景色を設定
            Me.Sheets.Rows(rowIndex).BackColor = history.CategoriesColor

            ' The range spans every column of this one row. The text colour set after the border
            ' follows the background brightness: 0.5 or above uses ControlText, and darker
            ' colours, for example brightness 0.3, use HighlightText.
            Dim rowCellRange As New ElTabelle.Range(0, rowIndex, Me.Sheets.MaxColumns - 1, rowIndex)
            Dim normalBorderLine As New ElTabelle.BorderLine(Me.Sheets.GridLine.Color, ElTabelle.BorderLineStyle.Medium) '排他制御の時とボーダーラインを統一する

            Me.Sheets.SetBorder(rowCellRange, normalBorderLine, ElTabelle.Borders.AllBorders) '各セルに罫線
            '文字色を設定
            Me.Sheets.Rows(rowIndex).ForeColor = If(Me.Sheets.Rows(rowIndex).BackColor.GetBrightness >= 0.5F, SystemColors.ControlText, SystemColors.HighlightText)
        End Sub

        Public Function GetValue() As HistoryEntity
            ' Returns the entry tagged on the active cell's row.
            Return GetValue(Me.Sheets.ActivePosition.Row)
        End Function

        Public Function GetValue(ByVal rowIndex As Integer) As HistoryEntity
            Return GetRowTag(Of HistoryEntity)(rowIndex)
        End Function

        Private Function GetHistoryNo(ByVal rowIndex As Integer) As Integer
            ' Takes the largest No among rows above rowIndex and adds one: with Nos 1, 4 and 2
            ' above, the row gets 5, and row 0 always gets 1.
            Dim max As Integer = 0
            For index As Integer = 0 To rowIndex - 1
                Dim no As Integer = Me.Sheets.GetValue(Of Integer)(Columns.No, index)
                If max < no Then max = no
            Next
            Return max + 1
        End Function

        Public Sub HiddenColumns()
            HiddenColumns(True)
        End Sub

        Public Sub HiddenColumns(ByVal transaction As Boolean)
            Try
                ' transaction is False when the caller already holds BeginUpdate, so a second
                ' update is not opened.
                If transaction Then Me.Sheets.BeginUpdate()
                For columnIndex As Integer = 0 To Me.Sheets.Columns.Count - 1
                    ' ViewSetting is indexed by column and a False entry hides that column;
                    ' columns past its end keep their current Hidden state.
                    If columnIndex >= _parameter.Project.ViewSetting.Count Then Continue For
                    Me.Sheets.Columns(columnIndex).Hidden = Not _parameter.Project.ViewSetting(columnIndex)
                Next
            Finally
                If transaction Then Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub ChangeSystemSelection()
            ' Acts on the active row's entry; if its settings file cannot be read, nothing
            ' changes.
            Dim history As HistoryEntity = GetValue()
            Dim manager As New SettingManager()

            Dim settings As Settings = manager.Read(history.FilePath)
            If settings Is Nothing Then Exit Sub

            Dim equipmentManager As New EquipmentManager()
            Dim equipment As EquipmentEntity = equipmentManager.Read(settings.Frequency, settings.Customer)

            ' Together2Units and Together3Units both become Separate, while Individual and
            ' Separate both become Together2Units; other values stay. Switching twice therefore
            ' does not bring Individual or Together3Units back.
            Select Case settings.SystemSetting.SystemSelection
                Case SystemSelection.Together2Units, SystemSelection.Together3Units
                    settings.SystemSetting.SystemSelection = SystemSelection.Separate
                Case SystemSelection.Individual, SystemSelection.Separate
                    settings.SystemSetting.SystemSelection = SystemSelection.Together2Units
            End Select

            Dim fixer As New SettingFixer()
            ' The changed settings are fixed against equipment read for the file's frequency and
            ' customer before being written, and the active row's Mode cell then shows the new
            ' selection.
            fixer.Fix(settings, equipment, _parameter)

            manager.Write(history.FilePath, settings, True)

            Me.Sheets.SetValue(Of Integer)(Columns.Mode, Me.Sheets.ActivePosition.Row, settings.SystemSetting.SystemSelection)
        End Sub

        Public Sub SortByNo()
            Sort(Columns.No, ElTabelle.SortOrder.Ascending)
        End Sub

        Public Sub SelectHistoryRow(ByVal history As HistoryEntity)
            For index As Integer = 0 To Me.Sheets.MaxRows - 1
                ' Matches by reference and selects the first row whose tag is this very entry;
                ' with no match the selection is left unchanged.
                If Me.GetValue(index) Is history Then
                    Me.Sheets.SetSelectedRange(index, index)
                    Exit Sub
                End If
            Next
        End Sub

        ''' <summary>
        ''' These indexes are also positions in ViewSetting for HiddenColumns, so renumbering them
        ''' changes which columns are hidden.
        ''' </summary>
        Public Class Columns

            ''' <summary>No</summary>
            Public Const No As Integer = 0

            ''' <summary>モード</summary>
            Public Const Mode As Integer = 1

            ''' <summary>バージョン</summary>
            Public Const Version As Integer = 2

            ''' <summary>作成日時</summary>
            Public Const CreateDate As Integer = 3

            ''' <summary>編集日時</summary>
            Public Const EditDate As Integer = 4

            ''' <summary>建物名</summary>
            Public Const Building As Integer = 5

            ''' <summary>物件№</summary>
            Public Const PropertyNo As Integer = 6

            ''' <summary>物件名</summary>
            Public Const PropertyName As Integer = 7

            ''' <summary>客先名</summary>
            Public Const CustomerName As Integer = 8

            ''' <summary>客先の担当者名</summary>
            Public Const ContactName As Integer = 9

            ''' <summary>現場住所</summary>
            Public Const Address As Integer = 10

            ''' <summary>施工店名</summary>
            Public Const InstallerName As Integer = 11

            ''' <summary>設置日付</summary>
            Public Const InstallDate As Integer = 12

            ''' <summary>試運転日付</summary>
            Public Const CommissioningDate As Integer = 13

            ''' <summary>当社担当</summary>
            Public Const PersonInCharge As Integer = 14

            ''' <summary>備考</summary>
            Public Const Comments As Integer = 15

            ''' <summary>ファイルパス</summary>
            Public Const FilePath As Integer = 16

            ''' <summary>周波数領域</summary>
            Public Const Frequency As Integer = 17

            ''' <summary>客先領域</summary>
            Public Const Customer As Integer = 18

            ''' <summary>ベンダー</summary>
            Public Const Vendor As Integer = 19

        End Class

    End Class
End Namespace
