' Imports hourly dry-bulb temperature readings from an Excel sheet into a chosen country and city.
' Loading and importing each run on a worker thread while a modal progress dialog is shown. Each
' worker reports Completed or Faulted through _proocessStateChanged, which OnProcessStateChanged
' marshals to the UI thread. The handler is bound to the current progress dialog before the worker
' starts. The country and city combo boxes are filled from SpcParameter.Countries. Names typed
' there that are not yet in the list become new entities before the import runs.
Imports System.IO
Imports Midarel.Spc.Entity
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Common
Imports VALRIVIA.Framework.Util
Public Class TemperatureImportDialog
#Region "Field"
    ''' <summary>
    ''' Filled by LoadParameter on a worker thread. Its Countries list backs the country combo and
    ''' is written to the SPC_CountryName file after each import.
    ''' </summary>
    Private _spcParameter As Spc.Entity.Parameter
    ''' <summary>
    ''' _path, _country and _city are copied from the controls before BeginImport, so the worker
    ''' thread reads these fields instead of the UI.
    ''' </summary>
    Private _path As String
    Private _country As CountryInformationEntity
    Private _city As CityInformationEntity
    ''' <summary>
    ''' Rebound to the current progress dialog before every background operation. While it is
    ''' Nothing, OnProcessStateChanged reports nothing.
    ''' </summary>
    Private _proocessStateChanged As ProcessStateChangedEventHandler
#End Region
#Region "Property"
    <System.ComponentModel.Browsable(False)> _
    Public Property SpcParameter As Spc.Entity.Parameter
        Get
            Return _spcParameter
        End Get
        Set(ByVal value As Spc.Entity.Parameter)
            _spcParameter = value
        End Set
    End Property
#End Region
#Region "#Event"
    ''' <summary>
    ''' The worker starts before ShowDialog, which blocks until the progress dialog closes. Because
    ''' of that order, SetCountryComboBox only runs after the parameter load has finished.
    ''' </summary>
    Private Sub TemperatureImportDialog_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            Using progressDialog As New ProgressDialog()
                progressDialog.Message = MessageManager.GetMessage(1401)
                _proocessStateChanged = New ProcessStateChangedEventHandler(AddressOf progressDialog.ProcessStateChanged)
                BeginLoadFile()
                progressDialog.ShowDialog(Me)
            End Using
            SetCountryComboBox()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    Private Sub FileOpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileOpenToolStripMenuItem.Click
        OpenToolStripButton.PerformClick()
    End Sub
    Private Sub FileImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileImportToolStripMenuItem.Click
        ImportToolStripButton.PerformClick()
    End Sub
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click
        Try
            Close()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click
        ShowHelp()
    End Sub
    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpAboutToolStripMenuItem.Click
        ShowVersionDialog()
    End Sub
    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        FileBrowseButton.PerformClick()
    End Sub
    Private Sub ImportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripButton.Click
        Try
            ' SelectedValue holds an entity only when an existing item is selected. A typed name
            ' that is not in the list leaves it Nothing.
            Dim country As Spc.Entity.CountryInformationEntity = CType(CountryComboBox.SelectedValue, Spc.Entity.CountryInformationEntity)
            Dim city As Spc.Entity.CityInformationEntity = CType(CityComboBox.SelectedValue, Spc.Entity.CityInformationEntity)
            ' A city selected under another country's list must not be reused, so a missing
            ' country also discards the city.
            If country Is Nothing Then city = Nothing
            ' Returns silently when either name is blank. For example, a country that is selected
            ' but has empty city text stops here.
            If (country Is Nothing AndAlso String.IsNullOrEmpty(CountryComboBox.Text)) OrElse (city Is Nothing AndAlso String.IsNullOrEmpty(CityComboBox.Text)) Then Return
            ' Existing country with a typed city, such as "Lyon": the new city is created and
            ' added to that country's Cities.
            If country IsNot Nothing AndAlso city Is Nothing Then
                city = New Spc.Entity.CityInformationEntity(CityComboBox.Text)
                country.Cities.Add(city)
            ElseIf country Is Nothing AndAlso city Is Nothing Then
                country = New Spc.Entity.CountryInformationEntity(CountryComboBox.Text)
                city = New Spc.Entity.CityInformationEntity(CityComboBox.Text)
                country.Cities.Add(city)
                SpcParameter.Countries.Add(country)
            Else
                Dim dr As DialogResult
                dr = MessageManager.Show(2502, MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                If dr = Windows.Forms.DialogResult.Cancel Then Return
            End If
            ' Snapshot for the worker thread. Import matches _country and _city by Name in the
            ' data file, not by reference.
            _path = FileTextBox.Text
            _country = country
            _city = city
            Using progressDialog As New ProgressDialog()
                progressDialog.Message = MessageManager.GetMessage(2501)
                _proocessStateChanged = New ProcessStateChangedEventHandler(AddressOf progressDialog.ProcessStateChanged)
                BeginImport()
                ' The progress dialog's result decides which message is shown. On OK, both combos
                ' are rebuilt to include any new entries, and the imported pair is reselected.
                If progressDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    SetCountryComboBox()
                    SetCityComboBox()
                    CountryComboBox.SelectedItem = country
                    CityComboBox.SelectedItem = city
                    MessageManager.Show(2504, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageManager.Show(2505, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        Catch applicationException As ApplicationException
            ShowApplicationException(applicationException)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Both a list selection and free typing refill the city combo. SetCityComboBox clears the city
    ''' text in both cases.
    ''' </summary>
    Private Sub CountryComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CountryComboBox.SelectedValueChanged
        Try
            SetCityComboBox()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    Private Sub CountryComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CountryComboBox.TextChanged
        Try
            SetCityComboBox()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only existing .xls files can be chosen. The path is then only stored in FileTextBox until
    ''' the import runs.
    ''' </summary>
    Private Sub FileBrowseButton_Click(sender As System.Object, e As System.EventArgs) Handles FileBrowseButton.Click
        Try
            Using openDialog As New OpenFileDialog()
                openDialog.CheckFileExists = True
                openDialog.DefaultExt = "xls"
                openDialog.Filter = "Excel files (*.xls)|*.xls"
                If openDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    FileTextBox.Text = openDialog.FileName
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Import is enabled only while a path is entered. Whether the file exists is not checked here.
    ''' </summary>
    Private Sub FileTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles FileTextBox.TextChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region
#Region "method"
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
    End Sub
    ''' <summary>
    ''' MethodInvoker.BeginInvoke runs LoadFile on a thread-pool thread. The outcome is reported by
    ''' OnProcessStateChanged, not by the empty EndLoadFile callback.
    ''' </summary>
    Private Sub BeginLoadFile()
        Dim beginInvoker As New MethodInvoker(AddressOf LoadFile)
        beginInvoker.BeginInvoke(AddressOf EndLoadFile, Nothing)
    End Sub
    Private Sub EndLoadFile(ByVal ar As IAsyncResult)

    End Sub
    ''' <summary>
    ''' Any exception is caught here, so a faulted load still reaches the progress dialog as a
    ''' Faulted state.
    ''' </summary>
    Private Sub LoadFile()
        Try
            LoadParameter()
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Completed, String.Empty))
        Catch ex As Exception
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Faulted, ex))
        End Try
    End Sub
    Private Sub LoadParameter()
        Dim manager As New Spc.Manager.ParameterManager()
        _spcParameter = manager.Read(False)
    End Sub
    Private Sub ChangeControlEnabled()
        Dim visible As Boolean = Not String.IsNullOrEmpty(FileTextBox.Text)
        FileImportToolStripMenuItem.Enabled = visible
        ImportToolStripButton.Enabled = visible
    End Sub
    ''' <summary>
    ''' Sorts the list in place, then binds an array snapshot. Selecting index 0 changes
    ''' SelectedValue, which triggers the city refill.
    ''' </summary>
    Private Sub SetCountryComboBox()
        If SpcParameter IsNot Nothing AndAlso SpcParameter.Countries IsNot Nothing Then
            SpcParameter.Countries.Sort()
            CountryComboBox.DataSource = SpcParameter.Countries.ToArray()
            CountryComboBox.DisplayMember = "Name"
            If CountryComboBox.Items.Count > 0 Then
                CountryComboBox.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' A typed country name not in the list leaves SelectedValue Nothing. The city list is then
    ''' unbound and left empty.
    ''' </summary>
    Private Sub SetCityComboBox()
        CityComboBox.Text = String.Empty
        Dim info As CountryInformationEntity = CType(CountryComboBox.SelectedValue, CountryInformationEntity)
        If info Is Nothing Then
            CityComboBox.DataSource = Nothing
            Return
        End If
        info.Cities.Sort()
        CityComboBox.DataSource = info.Cities.ToArray()
        CityComboBox.DisplayMember = "Name"
        If CityComboBox.Items.Count > 0 Then
            CityComboBox.SelectedIndex = 0
        End If
    End Sub
    Private Sub BeginImport()
        Dim beginInvoker As New MethodInvoker(AddressOf Import)
        beginInvoker.BeginInvoke(AddressOf EndImport, Nothing)
    End Sub
    Private Sub EndImport(ByVal ar As IAsyncResult)

    End Sub
    ''' <summary>
    ''' Reads the country data file named by the SPC_Country setting. It finds or creates the
    ''' country and city by name in that separate collection, then appends the sheet's records to
    ''' that city.
    ''' </summary>
    Private Sub Import()
        Try
            Dim manager As New Spc.Manager.CountryInformationManager
            Dim fileName As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("SPC_Country"))
            Dim countries As CountryInformationCollection = manager.Read(fileName)
            Dim country As CountryInformationEntity = countries.GetEntity(_country.Name)
            If country Is Nothing Then
                country = New Spc.Entity.CountryInformationEntity(_country.Name)
                countries.Add(country)
            End If
            Dim city As CityInformationEntity = country.Cities.GetEntity(_city.Name)
            If city Is Nothing Then
                city = New Spc.Entity.CityInformationEntity(_city.Name)
                country.Cities.Add(city)
            End If
            ' Any load or format problem throws, and the catch below turns it into a Faulted state
            ' before either file is written.
            Dim workbook As Infragistics.Documents.Excel.Workbook = Infragistics.Documents.Excel.Workbook.Load(_path)
            CheckWorkbook(workbook)
            Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets(0)
            Dim records As New Midarel.Spc.Entity.RecordCollection
            ' Rows 1 to 8760 follow the header row. That is 365 days times 24 hours. Any row with
            ' a blank Month, Day, Hour or temperature cell aborts the whole import.
            For i As Integer = 1 To 8760
                If worksheet.Rows(i).Cells(0).Value Is Nothing OrElse worksheet.Rows(i).Cells(1).Value Is Nothing OrElse worksheet.Rows(i).Cells(2).Value Is Nothing OrElse worksheet.Rows(i).Cells(3).Value Is Nothing Then Throw New ApplicationException(MessageManager.GetMessage(2503))
                ' The first three columns are converted to Integer and the fourth to Double, in
                ' Month, Day, Hour and temperature order.
                records.Add(New Spc.Entity.RecordEntity(CType(worksheet.Rows(i).Cells(0).Value, Integer), CType(worksheet.Rows(i).Cells(1).Value, Integer), CType(worksheet.Rows(i).Cells(2).Value, Integer), CType(worksheet.Rows(i).Cells(3).Value, Double)))
            Next
            ' The records are added to the ones the city already holds, not used in place of them.
            city.Records.AddRange(records)
            manager.Write(fileName, countries)
            ' The same manager also writes SpcParameter.Countries, so that entities created in the
            ' click handler persist.
            Dim countryNameFile As String = Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("SPC_CountryName"))
            manager.Write(countryNameFile, SpcParameter.Countries)
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Completed, String.Empty))
        Catch ex As Exception
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Faulted, ex))
        End Try
    End Sub
    ''' <summary>
    ''' The first worksheet must have the headers Month, Day, Hour and "DBT (C)" in columns 0 to 3
    ''' of row 0. Otherwise the import stops with message 2503.
    ''' </summary>
    Private Sub CheckWorkbook(ByVal workbook As Infragistics.Documents.Excel.Workbook)
        If workbook.Worksheets.Count = 0 Then Throw New ApplicationException(MessageManager.GetMessage(2503))
        Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets(0)
        If Not ((worksheet.Rows(0).Cells(0).Value.ToString() = "Month") _
                AndAlso (worksheet.Rows(0).Cells(1).Value.ToString() = "Day") _
                AndAlso (worksheet.Rows(0).Cells(2).Value.ToString() = "Hour") _
                AndAlso (worksheet.Rows(0).Cells(3).Value.ToString() = "DBT (C)")) Then
            Throw New ApplicationException(MessageManager.GetMessage(2503))
        End If
    End Sub
    ''' <summary>
    ''' Form.Invoke runs the handler on the UI thread and blocks the worker until it returns.
    ''' </summary>
    Protected Sub OnProcessStateChanged(ByVal e As ProcessStateChangedEventArgs)
        If _proocessStateChanged IsNot Nothing Then
            MyBase.Invoke(_proocessStateChanged, New Object() {Me, e})
        End If
    End Sub
#End Region
End Class
