' Turns a sheet into a weekly hour grid: each row is a weekday from Monday with Sunday on the last
' row, and each column is an hour starting at 1. A cell counts as operating only when its back
' color equals the highlight color. Load paints the grid from OperationEntity items, and Save
' reads one entity per row back out. Clicks on cells, headers and blocks toggle colors through
' handlers wired in the constructor, and each raises ControlChanged. Two flags make the handler
' ignore the BlockSelected that follows a header click, or a cell click while several selections
' exist.
Imports System.Drawing
Imports Midarel.Spc.Entity

Namespace Sheets
    ''' <summary>
    ''' A class managing how to set backcolor of cells according to the user's input
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OperationTimeEditor

#Region "Fields"

        Private _baseSheets As VALRIVIA.Framework.UI.Forms.Control.BasicSheet
        Private _highlightColor As Color
        ''' <summary>
        ''' Set by every header handler and cleared by the next BlockSelected, which is then
        ''' ignored.
        ''' </summary>
        Private _isHeaderClicked As Boolean = False
        ''' <summary>
        ''' Set by a cell click only when the sheet holds more than one selection; the next
        ''' BlockSelected clears it and is ignored.
        ''' </summary>
        Private _isCellClicked As Boolean = False

#End Region

#Region "Constructors"

        Public Sub New(ByVal baseSheets As VALRIVIA.Framework.UI.Forms.Control.BasicSheet, ByVal highlightColor As Color)
            _baseSheets = baseSheets

            AddHandler _baseSheets.BlockSelected, AddressOf BaseSheets_BlockSelected
            AddHandler _baseSheets.ColumnHeaders.HeaderClick, AddressOf BaseSheets_ColumnHeaderClicked
            AddHandler _baseSheets.RowHeaders.HeaderClick, AddressOf BaseSheets_RowHeaderClicked
            AddHandler _baseSheets.CornerHeaders.HeaderClick, AddressOf BaseSheets_CornerHeaderClicked
            AddHandler _baseSheets.CellClick, AddressOf BaseSheets_CellClick

            _highlightColor = highlightColor
        End Sub

#End Region

#Region "Methods"

        Private Sub Initialize()
            For columnIndex As Integer = 0 To _baseSheets.MaxColumns - 1
                For rowIndex As Integer = 0 To _baseSheets.MaxRows - 1
                    ' Color.Empty is the off state; only cells equal to _highlightColor are read
                    ' as operating hours.
                    _baseSheets(columnIndex, rowIndex).BackColor = Color.Empty
                Next
            Next
        End Sub

        ''' <summary>
        ''' Clear color of all cells
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Clear()
            Try
                ' EndUpdate sits in Finally so the sheet resumes drawing even if clearing throws.
                _baseSheets.BeginUpdate()

                Initialize()
            Finally
                _baseSheets.EndUpdate()
            End Try
        End Sub

        Public Sub Load(ByVal operation As IEnumerable(Of OperationEntity))
            Try
                _baseSheets.BeginUpdate()
                ' Clearing first leaves days missing from the input with no hours highlighted.
                Initialize()

                ' If a weekday appears twice, the later item wins, because SetOperation rewrites
                ' every column of that row.
                For Each item As OperationEntity In operation
                    SetOperation(item)
                Next
            Finally
                _baseSheets.EndUpdate()
            End Try
        End Sub

        Public Sub Save(ByVal operation As ICollection(Of OperationEntity))
            ' The caller's collection is emptied and refilled with exactly MaxRows entries,
            ' including days whose Hours list is empty.
            operation.Clear()
            For rowIndex As Integer = 0 To _baseSheets.MaxRows - 1
                operation.Add(GetOperation(rowIndex))
            Next
        End Sub

        Private Function GetOperation(ByVal rowIndex As Integer) As OperationEntity
            Dim result As New OperationEntity

            result.Weekday = ConvertRowIndexToDayOfWeek(rowIndex)
            For columnIndex As Integer = 0 To _baseSheets.MaxColumns - 1
                ' Exact Color equality, so only cells painted with this same highlight value
                ' count.
                If _baseSheets(columnIndex, rowIndex).BackColor = _highlightColor Then
                    Dim hour As Integer = ConvertColumnIndexToHour(columnIndex)
                    result.Hours.Add(hour)
                End If
            Next

            Return result
        End Function

        Private Sub SetOperation(ByVal item As OperationEntity)
            Dim rowIndex As Integer = ConvertDayOfWeekToRowIndex(item.Weekday)

            For columnIndex As Integer = 0 To _baseSheets.MaxColumns - 1
                Dim hour As Integer = ConvertColumnIndexToHour(columnIndex)
                ' Hours with no column, such as 0 or one beyond the last column, are simply never
                ' shown.
                SetBackColor(columnIndex, rowIndex, IIf(item.Hours.Contains(hour), _highlightColor, Color.Empty))
            Next
        End Sub

        ''' <summary>
        ''' Toggle backcolor of a cell between _highlightColor and empty
        ''' </summary>
        ''' <param name="columnIndex"></param>
        ''' <param name="rowIndex"></param>
        ''' <remarks></remarks>
        Public Sub ChangeCellColor(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
            ' Empty becomes highlighted, and any other color, highlight included, becomes Empty.
            SetBackColor(columnIndex, rowIndex, IIf(_baseSheets(columnIndex, rowIndex).BackColor = Color.Empty, _highlightColor, Color.Empty))
        End Sub

        ''' <summary>
        ''' Toggle backcolor of each cell of a block
        ''' </summary>
        ''' <param name="range"></param>
        ''' <remarks></remarks>
        Public Sub ChangeRangeColor(ByVal range As GrapeCity.Win.ElTabelle.Range)
            Try
                _baseSheets.BeginUpdate()

                ' Each cell is toggled on its own, so a block mixing on and off cells swaps each
                ' one rather than setting them all alike.
                For columnIndex As Integer = range.LeftColumn To range.RightColumn
                    For rowIndex As Integer = range.TopRow To range.BottomRow
                        ChangeCellColor(columnIndex, rowIndex)
                    Next
                Next
            Finally
                _baseSheets.EndUpdate()
            End Try
        End Sub

        Private Sub SetBackColor(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal color As Color)
            _baseSheets(columnIndex, rowIndex).BackColor = color
        End Sub

        Private Function ConvertRowIndexToDayOfWeek(ByVal rowIndex As Integer) As DayOfWeek
            ' With 7 rows, row 0 is Monday (1) through row 5 Saturday (6), and row 6 is Sunday.
            If rowIndex = _baseSheets.MaxRows - 1 Then
                Return DayOfWeek.Sunday
            End If
            Return CType(rowIndex + 1, System.DayOfWeek)
        End Function

        Private Function ConvertDayOfWeekToRowIndex(ByVal weekDay As DayOfWeek) As Integer
            If weekDay = DayOfWeek.Sunday Then
                Return _baseSheets.MaxRows - 1
            End If
            ' Inverse of the row mapping: Monday (1) goes to row 0 and Saturday (6) to row 5.
            Return CType(weekDay, System.Int32) - 1
        End Function

        Private Function ConvertColumnIndexToHour(ByVal columnIndex As Integer) As Integer
            ' Column 0 is hour 1, column 23 hour 24.
            Return columnIndex + 1
        End Function

        Private Function ConvertHourToColumnIndex(ByVal hour As Integer) As Integer
            Return hour - 1
        End Function

        ''' <summary>
        ''' Toggle backcolor of each cell in the selected block
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub BaseSheets_BlockSelected(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.BlockSelectedEventArgs)
            ' This block event follows a header click whose cells were already toggled, so it is
            ' skipped.
            If _isHeaderClicked Then
                _isHeaderClicked = False
                Return
            End If
            ' This block event follows a multi-selection cell click that already toggled the
            ' clicked cell, so it is skipped.
            If _isCellClicked Then
                _isCellClicked = False
                Return
            End If
            ChangeRangeColor(e.Range)
            OnControlChanged()
        End Sub

        Private Sub BaseSheets_ColumnHeaderClicked(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)
            _isHeaderClicked = True
            ' Covers the clicked column across every row.
            Dim selection As GrapeCity.Win.ElTabelle.Range = New GrapeCity.Win.ElTabelle.Range(e.Column, 0, e.Column, _baseSheets.MaxRows - 1)

            ChangeRangeColor(selection)
            OnControlChanged()
        End Sub

        Private Sub BaseSheets_RowHeaderClicked(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)
            _isHeaderClicked = True
            ' Covers the clicked row across every column.
            Dim selection As GrapeCity.Win.ElTabelle.Range = New GrapeCity.Win.ElTabelle.Range(0, e.Row, _baseSheets.MaxColumns - 1, e.Row)

            ChangeRangeColor(selection)
            OnControlChanged()
        End Sub

        Private Sub BaseSheets_CornerHeaderClicked(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)
            _isHeaderClicked = True
            ' Covers the whole grid, so every cell flips.
            Dim selection As GrapeCity.Win.ElTabelle.Range = New GrapeCity.Win.ElTabelle.Range(0, 0, _baseSheets.MaxColumns - 1, _baseSheets.MaxRows - 1)

            ChangeRangeColor(selection)
            OnControlChanged()
        End Sub

        Private Sub BaseSheets_CellClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)
            ' The flag must be set before toggling so the BlockSelected that may follow knows to
            ' skip.
            _isCellClicked = _baseSheets.GetSelection.Length > 1
            ChangeCellColor(e.Column, e.Row)
            OnControlChanged()
        End Sub

#End Region

#Region "Events"
        Public Event ControlChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Private Sub OnControlChanged()
            ' The sheet, not this editor, is passed as sender.
            RaiseEvent ControlChanged(_baseSheets, New EventArgs)
        End Sub

#End Region

    End Class
End Namespace
