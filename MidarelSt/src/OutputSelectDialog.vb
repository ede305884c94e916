' Lets the user pick output patterns, an optional power-consumption calculation pattern and
' project documents, then preview, print or export them to a folder. Initialize wraps the two
' sheets in editors, loads the SPC project whose patterns fill the combo box, and reselects the
' history's pattern. Every check or selection change calls ChangeControlEnabled, which decides
' whether saving is possible. Saving runs Check, asks for a folder, exports under a progress
' dialog, then AfterOutput publishes documents, records the path, may open the files and closes
' the dialog. The DXF format and chosen pattern are written back into the shared Parameter and
' CurrentHistory objects, both on export and on close.
#Region " Imports "
Option Explicit On
Option Strict On
#End Region

Imports VALRIVIA.Framework.Util
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Globalization.Localizer
Imports Midarel.St.Controller
Imports Midarel.St.Document

Public Class OutputSelectDialog

#Region " Fields "
    ''' <summary>
    ''' Read in LoadProject; its Patterns fill PatternComboBox and drive SelectCurrentPattern, so it
    ''' must be loaded before either runs.
    ''' </summary>
    Private _spcProject As Spc.Entity.ProjectEntity
    ''' <summary>
    ''' Created in Initialize before ChangeControlEnabled first runs, because that method and every
    ''' sheet handler read from it.
    ''' </summary>
    Private _outputPatternEditor As Sheets.OutputPatternEditor
    ''' <summary>
    ''' Works over DocumentCopySheet and the project's local document links; it publishes the
    ''' selected ones after a successful export.
    ''' </summary>
    Private _documentPublishEditor As Sheets.DocumentPublishEditor
#End Region

#Region " End "
    Private Sub OutputSelectDialog_FormClosed(ByVal sender As Object, ByVal _
            e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Runs on every close, including cancel, so the checkbox state always replaces the
            ' format in both the project and the settings.
            Parameter.Project.OptionEntity.Frame.DxfFormat = If(DxfCheckBox.Checked, DxfFormats.DXF, DxfFormats.JWW)
            Parameter.Settings.OptionSetting.Frame.DxfFormat = Parameter.Project.OptionEntity.Frame.DxfFormat
            ' The TypeOf test is also False when nothing is selected, so an empty selection leaves
            ' the history's pattern untouched.
            If TypeOf PatternComboBox.SelectedItem Is Spc.Entity.PatternEntity Then
                Dim pattern As Spc.Entity.PatternEntity = CType(PatternComboBox.SelectedItem, _
                                                                Spc.Entity.PatternEntity)
                CurrentHistory.CalculationPattern = pattern.Name
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region " [Select Designにて使用] "
#Region " OutputPatternSheet "
    Private Sub OutputSelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles OutputSelectAllButton.Click
        ChangeAllCheckState(True)
    End Sub

    Private Sub OutputClearAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles OutputClearAllButton.Click
        ChangeAllCheckState(False)
    End Sub

    Private Sub ChangeAllCheckState(ByVal checked As Boolean)
        Try
            ' EndUpdate sits in Finally so the sheet is resumed even when the editor throws.
            OutputPatternSheet.BeginUpdate()
            _outputPatternEditor.ChangeAllCheckState(checked)
            ' Order matters: check states change first, so preview enabling and the Save/DXF
            ' enabled states read the new values.
            _outputPatternEditor.ChangePreviewEnabled()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        Finally
            OutputPatternSheet.EndUpdate()
        End Try
    End Sub

    Private Sub OutputPatternSheet_CellNotifyClick(ByVal sender As Object, _
            ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutputPatternSheet.CellNotifyClick
        Try
            'ボタンがクリックされた場合
            If TypeOf OutputPatternSheet(e.Position.Column, e.Position.Row).Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
                ' Only clicks on button cells are handled; clicks on any other cell are ignored.
                OutputPatternSheet_ButtonCellClicked(sender, e)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub OutputPatternSheet_ButtonCellClicked(ByVal sender As Object, _
            ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        ' The last column is the print button and any other button column previews. For example,
        ' with MaxColumns 6, column 5 prints after message 903 is confirmed with OK, and column 4
        ' previews without asking.
        Dim openOutput As Boolean = (e.Position.Column = OutputPatternSheet.MaxColumns - 1)
        If openOutput AndAlso _
                MessageManager.Show(903, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> _
                DialogResult.OK Then
            Return
        End If
        'プリントビューアーを表示する
        Dim messageCode As Integer = 0
        ' The message code sets the progress text, and the callback decides what happens once the
        ' viewer exists: PrintPreview for a preview, PrintDocument for printing.
        Dim callBack As PrintViewerCreatedEventHandler = Nothing
        If Not openOutput Then
            messageCode = 1402
            callBack = AddressOf PrintPreview
        Else
            messageCode = 1403
            callBack = AddressOf PrintDocument
        End If
        OutputFormatGroupBox.Focus()
        Using progressDialog As New ProgressDialog() With {.Message = _
                MessageManager.GetMessage(messageCode)}
            ' SynchronizingObject is this form, so the controller can marshal its events back to
            ' the UI thread while the progress dialog is shown.
            Dim controller As New DocumentControoler() With {.SynchronizingObject = Me}
            AddHandler controller.ProcessStateChanged, AddressOf progressDialog.ProcessStateChanged
            AddHandler controller.PrintViewerCreated, callBack
            ' The progress dialog runs the lambda to start building the viewer for the clicked
            ' row's pattern and follows progress through ProcessStateChanged.
            progressDialog.ShowDialog(Me, _
                    Sub() controller.BeginCreatePrintViewer( _
                    _outputPatternEditor.GetPreviewPattern(e.Position.Row), _
                    Parameter.Settings, _
                    Parameter.Equipment, _
                    UnitDesignDraw, _
                    Parameter.Project, _
                    CurrentHistory))
        End Using
    End Sub

    Private Sub OutputPatternSheet_CellCheckedChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OutputPatternSheet.CellCheckedChanged
        Try
            OutputPatternSheet.BeginUpdate()
            OutputPatternSheet.KeyAction(GrapeCity.Win.ElTabelle.KeyAction.Bottom)
            ' Toggles the clicked cell, then refreshes preview buttons and the Save/DXF states in
            ' the same way ChangeAllCheckState does.
            _outputPatternEditor.ChangeCheckState(e.Position.Column, e.Position.Row)
            _outputPatternEditor.ChangePreviewEnabled()
            ChangeControlEnabled()
        Catch ex As Exception
            ShowException(ex)
        Finally
            OutputPatternSheet.EndUpdate()
        End Try
    End Sub
#End Region

#Region " Power Consumption„Éª "
    Private Sub CalculateCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalculateCheckBox.CheckedChanged
        ' IsOutputablePowerConsumption also requires this box, so unchecking it removes the
        ' calculation path for enabling Save.
        PatternComboBox.Enabled = CalculateCheckBox.Checked
        ChangeControlEnabled()
    End Sub

    Private Sub PatternComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatternComboBox.SelectedIndexChanged
        ChangeControlEnabled()
    End Sub

    Private Sub OpenAutomaticCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OpenAutomaticCheckBox.CheckedChanged
        ' IsIndividual also tests Enabled, so unchecking automatic opening cancels the individual
        ' option even if its box stays checked.
        OpenIndividualCheckBox.Enabled = OpenAutomaticCheckBox.Checked
    End Sub
#End Region

#Region " Document Copy "
    Private Sub DocumentSelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentSelectAllButton.Click
        Try
            _documentPublishEditor.ChangeAllUseState(True)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub DocumentClearAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentClearAllButton.Click
        Try
            _documentPublishEditor.ChangeAllUseState(False)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub DocumentCopySheet_CellNotifyClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles DocumentCopySheet.CellNotifyClick
        Try
            ' Only clicks in column 2 preview a document; clicks in other columns do nothing.
            If e.Position.Column <> 2 Then
                Return
            End If
            _documentPublishEditor.Preview(e.Position.Row)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub
#End Region

#Region " Output "
    Private Sub SaveActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveActionButton.Click
        Try
            If Not Check() Then
                Return
            End If
            ' Message 1104 is only informational; export goes on after it.
            If Parameter.Settings.OptionSetting.Condition.UseLoadSharing Then
                MessageManager.Show(1104, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
            Dim path As String = GetOutputPath()
            ' An empty path means the folder dialog was cancelled, and nothing is exported.
            If Not String.IsNullOrEmpty(path) Then
                Output(path)
            End If
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PrintPreview(ByVal sender As Object, ByVal e As PrintViewerCreatedEventArgs)
        Try
            ' BeginInvoke queues the modal preview on the form's message loop, so this handler
            ' returns at once instead of blocking inside the controller's callback.
            BeginInvoke( _
                    Sub()
                        Using dialog As New MultiPrintPreviewDialog(e.PrintableCollection)
                            dialog.ShowDialog(Me)
                        End Using
                    End Sub)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Private Sub PrintDocument(ByVal sender As Object, _
            ByVal e As PrintViewerCreatedEventArgs)
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' An exception from any item stops the remaining prints; the cursor is still reset in
            ' Finally.
            For Each item As IPrintable In e.PrintableCollection
                Threading.Thread.Sleep(10)
                item.GetPrintDocument.Print()
            Next
        Catch ex As Exception
            ShowException(ex)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Order matters: editors first, because ChangeControlEnabled uses them; LoadProject before
    ''' SetPatternComboBox; and the combo is filled before SelectCurrentPattern. Selecting a pattern
    ''' raises SelectedIndexChanged, which re-evaluates Save once the combo has items.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        _outputPatternEditor = New Sheets.OutputPatternEditor(OutputPatternSheet)
        _documentPublishEditor = New Sheets.DocumentPublishEditor(DocumentCopySheet, Parameter.Project.LocalDocumentLinks)
        _documentPublishEditor.SetValue()
        ' The select-all and clear-all buttons for documents are usable only when the project has
        ' at least one local document link.
        DocumentSelectAllButton.Enabled = Parameter.Project.LocalDocumentLinks.Count <> 0
        DocumentClearAllButton.Enabled = Parameter.Project.LocalDocumentLinks.Count <> 0
        DxfCheckBox.Checked = Parameter.Project.OptionEntity.Frame.DxfFormat = DxfFormats.DXF
        CalculateCheckBox_CheckedChanged(Me, EventArgs.Empty)
        InitializeControlVisible()
        ChangeControlEnabled()
        LoadProject()
        SetPatternComboBox()
        SelectCurrentPattern()
    End Sub

    Private Sub InitializeControlVisible()
        OpenIndividualCheckBox.Visible = Parameter.IsSecretMode
        OpenAutomaticCheckBox_CheckedChanged(Me, EventArgs.Empty)
        Dim vendor As Entity.VendorInformation = _
                (New Manager.VendorInformationManager).GetInformation(Parameter.Settings.Vendor)
        ' This can only hide the group, never show it: it stays visible only if it was already
        ' visible and the vendor uses power consumption.
        PowerConsumptionGroupBox.Visible = PowerConsumptionGroupBox.Visible AndAlso vendor.UsePowerConsumption
    End Sub

    Private Sub ChangeControlEnabled()
        DxfCheckBox.Enabled = _outputPatternEditor.IsDxfSelected
        ' Save is enabled if the sheet has something to output or a calculation pattern is chosen.
        ' For example, with no sheet rows checked, the calculate box checked and index 0 selected,
        ' Save is still enabled.
        SaveActionButton.Enabled = _outputPatternEditor.IsOutputtable() OrElse IsOutputablePowerConsumption()
    End Sub

    Private Function IsOutputablePowerConsumption() As Boolean
        ' SelectedIndex is -1 when nothing is selected, including while the combo is empty.
        Return CalculateCheckBox.Checked AndAlso PatternComboBox.SelectedIndex >= 0
    End Function

    Private Sub LoadProject()
        ' The project file path is the application directory combined with the value of the
        ' SPC_Project setting.
        Dim path As String = IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("SPC_Project"))
        Dim oManager As New Spc.Manager.ProjectManager
        _spcProject = CType(oManager.Read(path), Midarel.Spc.Entity.ProjectEntity)
    End Sub

    Private Sub SetPatternComboBox()
        '■立て計算コンボボックス生成
        PatternComboBox.Items.Clear()
        ' With no patterns, the whole power-consumption group is disabled and the combo stays
        ' empty.
        PowerConsumptionGroupBox.Enabled = _spcProject.Patterns.Count <> 0
        For Each pattern As Spc.Entity.PatternEntity In _spcProject.Patterns
            PatternComboBox.Items.Add(pattern)
        Next
    End Sub

    Private Sub SelectCurrentPattern()
        ' Stops at the first pattern whose name matches; if none matches, the selection stays as
        ' it is (-1 after filling).
        If Not CurrentHistory Is Nothing Then
            For Each pattern As Spc.Entity.PatternEntity In _spcProject.Patterns
                If CurrentHistory.CalculationPattern = pattern.Name Then
                    PatternComboBox.SelectedItem = pattern
                    Return
                End If
            Next
        End If
    End Sub

    Private Function Check() As Boolean
        'ロードシェアリングと接続系統のチェック
        Dim connectionSystem As SystemTypes = Parameter.Settings.CentralControllerSetting.BmsSystem
        ' The BMS system takes precedence; the network system is used only when BMS is None.
        If connectionSystem = SystemTypes.None Then
            connectionSystem = Parameter.Settings.CentralControllerSetting.NetworkSystem
        End If
        If connectionSystem <> SystemTypes.None Then
            For Each outdoor As Midarel.Entity.OutdoorSetting In Parameter.Settings.OutdoorSettings
                If String.IsNullOrEmpty(outdoor.WiringSystem) Then
                    ' Returns on the first outdoor setting with no wiring system, so the user is
                    ' asked at most once: Yes continues the export and No aborts it.
                    Return MessageManager.Show(950, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No
                End If
            Next
        End If
        Return True
    End Function

    Private Function GetOutputPath() As String
        Dim beforeDirectory As String = String.Empty
        ' The stored path may name a directory or a file; when it is not an existing directory,
        ' its parent directory is used as the starting folder.
        If Not String.IsNullOrEmpty(CurrentHistory.OutputPath) Then
            If IO.Directory.Exists(CurrentHistory.OutputPath) Then
                beforeDirectory = CurrentHistory.OutputPath
            Else
                beforeDirectory = IO.Path.GetDirectoryName(CurrentHistory.OutputPath)
            End If
        End If
        Using dialog As IFolderBrowserAdapter = FolderBrowserAdapterFactory.Create(CultureEntity.Name)
            dialog.SelectedPath = beforeDirectory
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                Return dialog.SelectedPath
            End If
        End Using
        Return String.Empty
    End Function

    Private Sub Output(ByVal path As String)
        ' The format is written to the project, the settings and the drawing before the generator
        ' is built, because GetGenerator hands these same objects to the factory.
        Dim format As DxfFormats = If(DxfCheckBox.Checked, DxfFormats.DXF, DxfFormats.JWW)
        Parameter.Project.OptionEntity.Frame.DxfFormat = format
        Parameter.Settings.OptionSetting.Frame.DxfFormat = format
        UnitDesignDraw.PictureOptions = CInt(format)
        Using dialog As New ProgressDialog() With {.Message = _
                MessageManager.GetMessage(1400)}
            Dim generator As IGenerator = GetGenerator()
            ' The opener is built before the export with the same generator and the same
            ' individual flag that AfterOutput checks later.
            Dim autoOpener As New AutoOpener(generator, IsIndividual())
            Dim controller As New DocumentControoler() With {.SynchronizingObject = Me}
            AddHandler controller.ProcessStateChanged, AddressOf dialog.ProcessStateChanged
            ' The progress dialog runs BeginExport; its result (OK, Cancel or another value) is
            ' passed on to AfterOutput.
            Dim result As DialogResult = _
                    dialog.ShowDialog(Me, Sub() controller.BeginExport(path, generator))
            AfterOutput(result, path, autoOpener)
        End Using
    End Sub

    Private Sub AfterOutput(ByVal result As DialogResult, ByVal path As String, ByVal autoOpener As AutoOpener)
        '実行
        Select Case result
            Case Windows.Forms.DialogResult.OK
                ExportDocuments(path)
                MessageManager.Show(901, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                If Not CurrentHistory Is Nothing Then
                    CurrentHistory.OutputPath = path
                End If
            Case DialogResult.Cancel
                MessageManager.Show(902, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Select
        'ファイルを開く
        If OpenAutomaticCheckBox.Checked AndAlso Not IsIndividual() Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            autoOpener.Open()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
        ' Setting DialogResult to a value other than None closes this modal dialog, which runs
        ' FormClosed and stores the format and pattern again.
        DialogResult = result
    End Sub

    Private Function IsIndividual() As Boolean
        Return OpenIndividualCheckBox.Enabled And OpenIndividualCheckBox.Checked
    End Function

    Private Function GetGenerator() As IGenerator
        Dim pattern As Spc.Entity.PatternEntity = Nothing
        If CalculateCheckBox.Checked AndAlso TypeOf PatternComboBox.SelectedItem Is Spc.Entity.PatternEntity Then
            ' A clone of the selected pattern goes to the generator, not the combo box item
            ' itself. The pattern stays Nothing when calculation is off or nothing is selected.
            pattern = CType(CType(PatternComboBox.SelectedItem, _
                                  Midarel.Spc.Entity.PatternEntity).Clone, Spc.Entity.PatternEntity)
        End If
        Return New GeneratorFactory().Create(_outputPatternEditor.GetPattern, Parameter.Settings, _
                                Parameter.Equipment, _
                                UnitDesignDraw, _
                                Parameter.Project, CurrentHistory, pattern, Parameter.IsSecretMode)
    End Function

    Private Sub ExportDocuments(ByVal path As String)
        ' Selected local documents are published first, then the submittal is exported into the
        ' same folder.
        _documentPublishEditor.Publish(path)
        'Submittalの追加.
        Dim submittalExporter As New Submittal.SubmittalExporter
        submittalExporter.Export(path, Parameter.Settings)
    End Sub

End Class
