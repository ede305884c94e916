' Exports hourly dry-bulb temperature records to an Excel workbook, with one worksheet per city,
' for a template, for all countries, for one country or for one city. When the form is first
' shown, the SPC parameter is loaded on a background thread while a modal progress dialog waits,
' and then the country and city lists are filled. An export first copies the selection into the
' _countries and _cities dictionaries and then runs Export on a background thread. Export merges
' that selection with a country file named in the app settings and writes the records. Both
' background jobs report through _proocessStateChanged, which must point at the current progress
' dialog before the job starts.
Imports System.IO
Imports System.ComponentModel
Imports System.Reflection
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Manager
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Infragistics.Documents.Excel

Public Class TemperatureExportDialog
    Inherits BaseWindow

    ''' <summary>
    ''' Excel's limit on worksheet name length; it is used both when truncating names and when
    ''' fitting a numbering suffix.
    ''' </summary>
    Private Const SheetNameMaxLength As Integer = 31
    Private _spcParameter As Parameter
    Private _path As String

    ''' <summary>
    ''' Filled fresh on each export with the user's selection and read by GetRecordItems on the
    ''' background thread.
    ''' </summary>
    Private _countries As Dictionary(Of String, CountryInformationEntity)
    Private _cities As Dictionary(Of String, CityInformationEntity)

    ''' <summary>
    ''' The current progress dialog's handler. It is reassigned before each background job so that
    ''' OnProcessStateChanged reports to the dialog that is open.
    ''' </summary>
    Private _proocessStateChanged As ProcessStateChangedEventHandler

    ''' <summary>
    ''' The values are cast from CategoryComboBox.SelectedValue, so they must match the integers
    ''' bound to that combo box.
    ''' </summary>
    Private Enum ExportSetting
        Template = 0
        All = 1
        Country = 2
        City = 3
    End Enum

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"
    <Browsable(False)> _
    Public Property SpcParameter() As Parameter
        Get
            Return Me._spcParameter
        End Get
        Set(ByVal value As Parameter)
            Me._spcParameter = value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' The handler is assigned before BeginLoadFile, because the worker thread may report at once.
    ''' The combo boxes are filled only after ShowDialog returns, once SpcParameter has been loaded.
    ''' </summary>
    Private Sub TemperatureExportDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Using dialog = New ProgressDialog()
                dialog.Message = MessageManager.GetMessage(1401)
                _proocessStateChanged = New ProcessStateChangedEventHandler(AddressOf dialog.ProcessStateChanged)
                BeginLoadFile()
                dialog.ShowDialog(Me)
            End Using

            SetCountryComboBox()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FileOpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpenToolStripMenuItem.Click
        OpenToolStripButton.PerformClick()
    End Sub

    Private Sub FileExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExportToolStripMenuItem.Click
        ExportToolStripButton.PerformClick()
    End Sub

    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitToolStripMenuItem.Click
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

    Private Sub ExportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripButton.Click
        Try
            _countries = New Dictionary(Of String, CountryInformationEntity)
            _cities = New Dictionary(Of String, CityInformationEntity)

            ' Each case fills the dictionaries keyed by name. Under All and Country, a city name
            ' already seen is skipped, so the first country's entity for that name wins.
            Dim setting As ExportSetting = CType(CategoryComboBox.SelectedValue, ExportSetting)
            Select Case setting
                Case ExportSetting.Template
                    ' Template exports a single placeholder country and city, both named
                    ' "Template".
                    _countries.Add("Template", New CountryInformationEntity("Template"))
                    _cities.Add("Template", New CityInformationEntity("Template"))

                Case ExportSetting.All
                    For Each ent As CountryInformationEntity In SpcParameter.Countries
                        _countries.Add(ent.Name, ent)
                        For Each cty As CityInformationEntity In ent.Cities
                            If Not _cities.ContainsKey(cty.Name) Then _cities.Add(cty.Name, cty)
                        Next
                    Next

                Case ExportSetting.Country
                    ' SelectedValue is the bound entity itself, because the combo box sets only
                    ' DisplayMember.
                    Dim country = CType(CountryComboBox.SelectedValue, CountryInformationEntity)
                    _countries.Add(country.Name, country)
                    For Each cty As CityInformationEntity In country.Cities
                        If Not _cities.ContainsKey(cty.Name) Then _cities.Add(cty.Name, cty)
                    Next

                Case ExportSetting.City
                    Dim country = CType(CountryComboBox.SelectedValue, CountryInformationEntity)
                    _countries.Add(country.Name, country)
                    Dim city = CType(CityComboBox.SelectedValue, CityInformationEntity)
                    _cities.Add(city.Name, city)
            End Select
            ' The path is copied to a field so that the worker thread does not read the text box.
            _path = FileTextBox.Text

            Using dialog = New ProgressDialog()
                dialog.Message = MessageManager.GetMessage(2401)
                _proocessStateChanged = New ProcessStateChangedEventHandler(AddressOf dialog.ProcessStateChanged)
                BeginExport()

                ' The dialog's result, driven by the Success or Error state that Export reports,
                ' decides whether the success or the error message is shown.
                If dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    MessageManager.Show(2402, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageManager.Show(2403, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using

        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CategoryComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryComboBox.SelectedValueChanged
        Try
            ' Returns while SelectedValue is not yet an Integer, such as during data binding, so
            ' the cast below cannot fail.
            If Not TypeOf CategoryComboBox.SelectedValue Is Integer Then
                Return
            End If

            Select Case CType(CategoryComboBox.SelectedValue, ExportSetting)
                Case ExportSetting.Country
                    CountryComboBox.Enabled = True
                    CityComboBox.Enabled = False
                Case ExportSetting.City
                    CountryComboBox.Enabled = True
                    CityComboBox.Enabled = True
                Case Else
                    CountryComboBox.Enabled = False
                    CityComboBox.Enabled = False
            End Select
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub CountryComboBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountryComboBox.SelectedValueChanged
        Try
            SetCityComboBox()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FileTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileTextBox.TextChanged
        Try
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub FileBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileBrowseButton.Click
        Try
            Using dialog = New SaveFileDialog()
                dialog.DefaultExt = "xls"
                dialog.Filter = "Excel files (*.xls)|*.xls"

                ' The chosen path only fills the text box; FileTextBox_TextChanged then enables
                ' the export commands.
                If dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    FileTextBox.Text = dialog.FileName
                End If
            End Using
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
    End Sub

    Private Sub BeginLoadFile()
        ' MethodInvoker.BeginInvoke runs LoadFile on a thread-pool thread, so control returns at
        ' once and the caller can show the progress dialog modally.
        Dim method As New System.Windows.Forms.MethodInvoker(AddressOf LoadFile)
        method.BeginInvoke(AddressOf EndLoadFile, Nothing)
    End Sub

    Private Sub EndLoadFile(ByVal ar As IAsyncResult)
    End Sub

    ''' <summary>
    ''' Every outcome, success or exception, is reported to the progress dialog; exceptions do not
    ''' escape the worker thread.
    ''' </summary>
    Private Sub LoadFile()
        Try
            Me.LoadParameter()
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Success, String.Empty))
        Catch ex As Exception
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.[Error], ex))
        End Try
    End Sub

    Private Sub LoadParameter()
        Dim manager = New ParameterManager()
        SpcParameter = manager.Read(False)
    End Sub

    Private Sub ChangeControlEnabled()
        ' Export is possible only while a file path is entered; the path is not validated here.
        Dim enabled As Boolean = Not (String.IsNullOrEmpty(FileTextBox.Text))
        FileExportToolStripMenuItem.Enabled = enabled
        ExportToolStripButton.Enabled = enabled
    End Sub

    Private Sub SetCountryComboBox()
        If SpcParameter Is Nothing OrElse SpcParameter.Countries Is Nothing Then Return
        ' Sorts the parameter's own list in place; ToArray then binds a snapshot of it. Selecting
        ' index 0 raises CountryComboBox_SelectedValueChanged, which fills the city list.
        SpcParameter.Countries.Sort()
        CountryComboBox.DataSource = SpcParameter.Countries.ToArray()
        CountryComboBox.DisplayMember = "Name"
        If (CountryComboBox.Items.Count > 0) Then
            CountryComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub SetCityComboBox()
        ' A null selection, such as when the country list is empty, clears the city list instead
        ' of binding.
        Dim selectedCountry = CType(CountryComboBox.SelectedValue, CountryInformationEntity)
        If selectedCountry Is Nothing Then
            CityComboBox.DataSource = Nothing
            Return
        End If
        selectedCountry.Cities.Sort()
        CityComboBox.DataSource = selectedCountry.Cities.ToArray()
        CityComboBox.DisplayMember = "Name"
        If (CityComboBox.Items.Count > 0) Then
            CityComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub BeginExport()
        Dim method As New System.Windows.Forms.MethodInvoker(AddressOf Export)
        method.BeginInvoke(AddressOf EndExport, Nothing)
    End Sub

    Private Sub EndExport(ByVal ar As IAsyncResult)
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It builds the whole workbook in memory, saves it to _path and
    ''' reports Success, or reports Error with the exception.
    ''' </summary>
    Private Sub Export()
        Try
            Dim book As New Workbook()

            Dim source As Dictionary(Of String, CityInformationEntity) = GetRecordItems(_cities)
            Dim max As Integer = 0
            For Each pair In source
                max += pair.Value.Records.Count
            Next

            ' Names are compared ignoring case, so names that differ only in case count as
            ' duplicates.
            Dim usedSheetNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair In source
                Dim baseSheetName As String = GetSheetName(pair.Key)
                Dim sheetName As String = baseSheetName
                Dim sheetNumber As Integer = 1
                ' A repeated name gets a numbered suffix that keeps the total length within the
                ' limit. For example, a second 31-character base name becomes its first 27
                ' characters plus " (2)", which is 31 characters.
                While usedSheetNames.ContainsKey(sheetName)
                    sheetNumber += 1
                    Dim suffix As String = String.Format(" ({0})", sheetNumber)
                    sheetName = baseSheetName.Substring(0, Math.Min(baseSheetName.Length, SheetNameMaxLength - suffix.Length)) & suffix
                End While
                usedSheetNames.Add(sheetName, pair.Key)
                Dim workSheet As Worksheet = book.Worksheets.Add(sheetName)
                ' Row 0 holds the headers, so record i is written to row i + 1.
                workSheet.Rows(0).Cells(0).Value = "Month"
                workSheet.Rows(0).Cells(1).Value = "Day"
                workSheet.Rows(0).Cells(2).Value = "Hour"
                workSheet.Rows(0).Cells(3).Value = "DBT (C)"

                For i = 0 To pair.Value.Records.Count - 1
                    workSheet.Rows(i + 1).Cells(0).Value = pair.Value.Records(i).Month
                    workSheet.Rows(i + 1).Cells(1).Value = pair.Value.Records(i).Day
                    workSheet.Rows(i + 1).Cells(2).Value = pair.Value.Records(i).Hour
                    workSheet.Rows(i + 1).Cells(3).Value = pair.Value.Records(i).Value
                Next i
            Next pair

            book.Save(_path)
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.Success, String.Empty))
        Catch ex As Exception
            OnProcessStateChanged(New ProcessStateChangedEventArgs(ProcessState.[Error], ex))
        End Try
    End Sub

    ''' <summary>
    ''' Names longer than 31 characters are cut to their first 31; for example, a 40-character key
    ''' keeps characters 0 to 30.
    ''' </summary>
    Private Function GetSheetName(ByVal name As String) As String
        If name.Length <= SheetNameMaxLength Then
            Return name
        End If
        Return name.Substring(0, SheetNameMaxLength)
    End Function

    ''' <summary>
    ''' Reads the country file at the app path combined with the SPC_Country setting. It then pairs
    ''' every selected country with every selected city. If the country is absent from the file, the
    ''' selection's own city entity is kept under the plain city name. If the country is present,
    ''' the city entity is taken from the file and stored under "Country - City", and a city the
    ''' file's country lacks is dropped. For example, with country A in the file holding only city
    ''' X, selecting A with X and Y yields only "A - X".
    ''' </summary>
    Private Function GetRecordItems(ByVal source As Dictionary(Of String, CityInformationEntity)) As Dictionary(Of String, CityInformationEntity)
        Dim manager = New CountryInformationManager()
        Dim path As String = System.IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), VALRIVIA.Framework.Util.AppUtils.GetAppSetting("SPC_Country"))
        Dim collection As CountryInformationCollection = manager.Read(path)

        Dim result = New Dictionary(Of String, CityInformationEntity)
        For Each pair In _countries
            For Each pair2 In _cities
                ' Skips a city already added under its plain name by an earlier country.
                If result.ContainsKey(pair2.Key) Then
                    Continue For
                End If

                Dim ctry As CountryInformationEntity = collection.GetEntity(pair.Key)
                If ctry Is Nothing Then
                    result.Add(pair2.Key, pair2.Value)
                Else
                    Dim cty As CityInformationEntity = ctry.Cities.GetEntity(pair2.Key)
                    If cty IsNot Nothing Then
                        Dim key As String = String.Format("{0} - {1}", ctry.Name, cty.Name)
                        result.Add(key, cty)
                    End If
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Called from worker threads, so Invoke marshals the handler onto the form's UI thread and
    ''' blocks until it returns. New Object(1) is a two-element array holding the sender and the
    ''' arguments.
    ''' </summary>
    Protected Sub OnProcessStateChanged(ByVal e As ProcessStateChangedEventArgs)
        If _proocessStateChanged IsNot Nothing Then
            Me.Invoke(_proocessStateChanged, New Object(1) {Me, e})
        End If
    End Sub
#End Region

End Class
