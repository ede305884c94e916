' Prints and previews two ElTabelle sheet viewers as one job through standard PrintDocument
' objects. Print and Preview each build a document that shares one PrinterSettings instance and
' sends pages to PrintPage and completion to Document_EndPrint. PrintPage emits the relay sheet
' first, then one check sheet page for each relay row. It moves the relay sheet's active row
' before each check page and keeps the relay sheet in BeginUpdate until the job ends, with
' EndPrint restoring it when a job stops early.
Imports Midarel.St.Util
Imports Midarel.St.Excel

Namespace UI.Forms.Control
Public Class PrinterWindowPresenter
    ''' <summary>
    ''' Print and Preview cast this to Form, so the view must be a Form or those calls throw
    ''' InvalidCastException.
    ''' </summary>
    Private _view As IPrinterWindow
    Private _pageSetting As Printing.PageSettings = New Printing.PageSettings
    ''' <summary>
    ''' One instance is reused by every document and both sheets, so printer choices made in the
    ''' print dialog carry over to later jobs.
    ''' </summary>
    Private _printerSetting As Printing.PrinterSettings = New Printing.PrinterSettings
    Private _relayViewer As Sheets.RelayViewer
    Private _checkViewer As Sheets.CheckViewer
    Private _settings As Midarel.Entity.Settings
    Private _equipment As Midarel.Entity.EquipmentEntity
    Private _printUnfinished As Boolean = False
    Private _savedRelayRow As Integer = 0
    ''' <summary>
    ''' Set by EndPrint so that the next PrintPage call resets its Static page counter.
    ''' </summary>
    Private _pageRestart As Boolean = False

    Public Sub New(ByVal view As IPrinterWindow, ByVal relayViewer As Sheets.RelayViewer, ByVal checkViewer As Sheets.CheckViewer, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
        _view = view
        _relayViewer = relayViewer
        _checkViewer = checkViewer
        _settings = settings
        _equipment = equipment
    End Sub

    Public Sub Print()
        '印刷設定
        Dim _document As Printing.PrintDocument = New Printing.PrintDocument()
        _document.PrinterSettings = _printerSetting
        AddHandler _document.PrintPage, AddressOf PrintPage
        AddHandler _document.EndPrint, AddressOf Document_EndPrint
        '印刷設定中間
        Using _dialog As New PrintDialog()
            _dialog.Document = _document
            Dim ownerForm As Form = DirectCast(_view, Form)
            If _dialog.ShowDialog(ownerForm) = DialogResult.OK Then
                'プリンタに出力
                _document.Print()
            End If
        End Using
        '印刷設定終了
    End Sub

    Public Sub Preview()
        '印刷設定
        Dim _document As Printing.PrintDocument = New Printing.PrintDocument()
        _document.PrinterSettings = _printerSetting
        AddHandler _document.PrintPage, AddressOf PrintPage
        AddHandler _document.EndPrint, AddressOf Document_EndPrint
        '印刷設定中間
        Using _dialog As New PrintPreviewDialog()
            Dim ownerForm As Form = DirectCast(_view, Form)
            _dialog.Document = _document
            _dialog.PrintPreviewControl.Zoom = 1.0
            _dialog.SetBounds(0, 0, ownerForm.Width, ownerForm.Height)
            _dialog.UseAntiAlias = True
            AddHandler _dialog.Load, AddressOf PrintPreviewDialog_Load
            _dialog.ShowDialog(ownerForm)
        End Using
        '印刷終了設定
    End Sub

    Public Sub Setting()
        _view.ShowPrintSettingDialog()
    End Sub

    ''' <summary>
    ''' Swaps the preview toolbar's first item for a button that calls Print, so printing from the
    ''' preview opens the print dialog first. The new button keeps the old icon and is disabled when
    ''' no printer is installed. If no ToolStrip child is found, the toolbar is left as it is.
    ''' </summary>
    Private Sub PrintPreviewDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dialog As PrintPreviewDialog = CType(sender, PrintPreviewDialog)

        Dim strip As ToolStrip = Nothing
        For Each childControl As System.Windows.Forms.Control In dialog.Controls
            If TypeOf childControl Is ToolStrip Then
                strip = CType(childControl, ToolStrip)
                Exit For
            End If
        Next

        If strip Is Nothing Then
            Exit Sub
        End If

        Dim button As ToolStripButton = New ToolStripButton()

        button.DisplayStyle = ToolStripItemDisplayStyle.Image
        button.Enabled = Not (Printing.PrinterSettings.InstalledPrinters.Count = 0)
        button.Image = strip.Items(0).Image
        button.ImageTransparentColor = Color.Magenta
        button.Name = "PrintToolStripButton"
        button.Size = New Size(23, 22)

        strip.Items.RemoveAt(0)
        strip.Items.Insert(0, button)

        AddHandler button.Click, AddressOf PrintToolStripButton_Click
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Print()
    End Sub

    Private Sub PrintPreviewPrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim button As ToolStripButton = CType(sender, ToolStripButton)
        Dim dialog As PrintPreviewDialog = CType(button.Owner.FindForm(), PrintPreviewDialog)
        Using _dialog As New PrintDialog()
            _dialog.Document = dialog.Document
            _dialog.UseEXDialog = True
            '印刷設定中間
            If _dialog.ShowDialog(dialog) = DialogResult.OK Then
                'プリンタに出力
                _dialog.Document.Print()
            End If
        End Using
        '印刷設定終了
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        ' Static locals keep their values between calls, so page counts across the whole job and
        ' relayActivePositionRow keeps the row saved on page 1.
        Static page As Integer = 0
        Static relayActivePositionRow As Integer = 0
        ' An earlier job that ended early may have left page nonzero; the flag from EndPrint
        ' forces numbering to start again.
        If _pageRestart Then
            page = 0
            _pageRestart = False
        End If
        Try
            'Printer情報を同期
            _relayViewer.Sheets.Document.PrinterSettings = _printerSetting
            _checkViewer.Sheets.Document.PrinterSettings = _printerSetting

            'プリントページ数算出
            Dim totalPages As Integer = _relayViewer.Sheets.MaxRows + 1 '+1 except header
            page += 1
            Dim printSheet As SettingSheet = Nothing
            'Grid start row set
            If (page = 1) Then
                'Start shet
                _relayViewer.Sheets.BeginUpdate()
                relayActivePositionRow = _relayViewer.Sheets.ActivePosition.Row
                _savedRelayRow = relayActivePositionRow
                _printUnfinished = True
                printSheet = _relayViewer.Sheets
            Else
                'next sheet
                Dim pageNumber As Integer = page
                ' Page 2 maps to relay row 0, so with MaxRows 3, pages 2, 3 and 4 select rows 0, 1
                ' and 2 before the check sheet is printed.
                _relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, page - 2) 'relay veiw line index must be minus 2
                printSheet = _checkViewer.Sheets
            End If
            printSheet.Document.PrinterSettings = _printerSetting
            printSheet.PrintAutoFit = True
            'Print
            printSheet.Print(e.Graphics, e.PageBounds.Location, GrapeCity.Win.ElTabelle.SheetRegion.All, New GrapeCity.Win.ElTabelle.Range(0, 0, printSheet.MaxColumns, printSheet.MaxRows))
            ' The job stops once page reaches totalPages, and page then goes back to 0 for the
            ' next run.
            e.HasMorePages = page <> totalPages
            If Not e.HasMorePages Then
                'End of print
                _relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, relayActivePositionRow)
                _relayViewer.Sheets.EndUpdate()
                _printUnfinished = False
                page = 0
            End If
        Catch ex As Exception
            _relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, relayActivePositionRow)
            _relayViewer.Sheets.EndUpdate()
            _printUnfinished = False
            page = 0
            Throw
        End Try
    End Sub

    Private Sub Document_EndPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs)
        ' A job that stops before its last page still gets the relay sheet restored, and the
        ' next run starts again from the relay sheet.
        If _printUnfinished Then
            _relayViewer.Sheets.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, _savedRelayRow)
            _relayViewer.Sheets.EndUpdate()
            _printUnfinished = False
        End If
        _pageRestart = True
    End Sub

End Class
End Namespace
