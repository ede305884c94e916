' Prints or previews two spreadsheet viewers as one job: the relay sheet first, then one
' check-sheet page for each relay row. Print and Preview each build a PrintDocument on the shared
' PrinterSettings and hook up PrintPage and EndPrint. The print loop calls PrintPage once per
' page, and the printCont counter decides what each page shows. During a job, relay-sheet updates
' are suspended and its selection moves row by row, then is restored when the job finishes, fails
' or is cancelled.
Imports Midarel.St.Sheets
Imports Midarel.St.Entity
Imports System.Drawing.Printing
Imports Midarel.St.UI.Forms.Control
Imports Midarel.Components
Imports GrapeCity.Win.ElTabelle

Public Class PrinterWindowPresenter

	Private _view As IPrinterWindow

	Private _pageSetting As New PageSettings()

	''' <summary>
	''' Every document gets this same PrinterSettings object, so choices made in the print dialog
	''' carry over to later jobs and previews.
	''' </summary>
	Private _printerSetting As New PrinterSettings()

	Private _relayViewer As RelayViewer
	Private _checkViewer As CheckViewer

	' These counters persist across calls and jobs, so they return to 0 after the last page,
	' a failure or a cancelled job, or the next job would start mid-sequence.
	Private printCont As Integer = 0
	Private beforerow As Integer = 0

	Public Sub New(ByVal view As IPrinterWindow, ByVal relayViewer As RelayViewer, ByVal checkViewer As CheckViewer)

		_view = view


		_relayViewer = relayViewer
		_checkViewer = checkViewer
	End Sub

	Public Sub Print()

		Dim doc As New PrintDocument()
		doc.PrinterSettings = _printerSetting

		AddHandler doc.PrintPage, AddressOf PrintPage
		AddHandler doc.EndPrint, AddressOf EndPrint

		Using dialog As New PrintDialog()
			dialog.Document = doc

			' The view must be a Form for this cast, and printing starts only when the user
			' confirms the dialog.
			If dialog.ShowDialog(CType(_view, Form)) = DialogResult.OK Then
				doc.Print()
			End If
		End Using

	End Sub

	Public Sub Preview()

		Dim doc As New PrintDocument()
		doc.PrinterSettings = _printerSetting

		AddHandler doc.PrintPage, AddressOf PrintPage
		AddHandler doc.EndPrint, AddressOf EndPrint

		Using dialog As New EnhancedPrintPreviewDialog()
			Dim parent = CType(_view, Form)
			dialog.Document = doc

			dialog.SetBounds(0, 0, parent.Width, parent.Height)
			dialog.UseAntiAlias = True
			dialog.ShowDialog(parent)
		End Using

	End Sub

	Public Sub Setting()
		_view.ShowPrintSettingDialog()
	End Sub

	''' <summary>
	''' 打印內容
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

		Try

            _relayViewer.Sheets.Document.PrinterSettings = _printerSetting
            _checkViewer.Sheets.Document.PrinterSettings = _printerSetting

            ' rowCount is the page total: one relay page plus one check page per row index. With
            ' MaxRows 3 it is 4, so pages 2 to 4 select relay rows 0, 1 and 2.
            Dim rowCount As Integer = _relayViewer.Sheets.MaxRows + 1
			printCont += 1
			Dim sheets As SettingSheet = Nothing
			If printCont = 1 Then
				_relayViewer.Sheets.BeginUpdate()
				' The row is saved here so the selection can be put back after the job.
				beforerow = _relayViewer.Sheets.ActivePosition.Row
				sheets = _relayViewer.Sheets
			ElseIf printCont = 2 Then
				_relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, printCont - 2)
                sheets = _checkViewer.Sheets
            Else
                _relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, printCont - 2)
                sheets = _checkViewer.Sheets
            End If
            sheets.Document.PrinterSettings = _printerSetting
            sheets.PrintAutoFit = True

            sheets.Print(e.Graphics, e.PageBounds.Location, 0, New GrapeCity.Win.ElTabelle.Range(0, 0, _
                                                                          sheets.MaxColumns, sheets.MaxRows))


            e.HasMorePages = printCont <> rowCount
			If e.HasMorePages = False Then

				_relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, beforerow)
				_relayViewer.Sheets.EndUpdate()
				printCont = 0

			End If
		Catch ex As Exception

			' State is restored before rethrowing, so a failed job leaves no suspended updates and
			' no stale counter.
			_relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, beforerow)
			_relayViewer.Sheets.EndUpdate()
			printCont = 0

			Throw

		End Try


	End Sub

	Private Sub EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
		' A nonzero counter means the job ended before its last page, for example when cancelled,
		' so the cleanup that PrintPage skipped runs here.
		If printCont <> 0 Then
			_relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, beforerow)
			_relayViewer.Sheets.EndUpdate()
			printCont = 0
		End If
	End Sub


End Class
