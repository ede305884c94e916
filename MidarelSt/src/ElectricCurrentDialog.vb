' Shows and edits the electric current values of one outdoor unit through two editors, each
' wrapping one sheet: an outdoor sheet and an indoor sheet. Initialize looks up the outdoor
' setting for CurrentOutdoorNo, shows its capacity name, then builds both editors, hands them the
' unit number and loads their values. Setting CurrentOutdoorNo later pushes the new number into
' whichever editors exist and reloads them. Leaving a cell runs that sheet's editor validation,
' and OK registers the outdoor editor, then the indoor one, before setting the OK result.
Imports Midarel.St.Sheets
Imports Midarel.St.Entity
Imports Midarel.St.Mvc
Imports Midarel.St.Interfaces.Common
Imports VALRIVIA.Framework.Globalization
Imports Midarel.Entity
Imports VALRIVIA.Framework.UI.Forms
Imports Midarel.St.UI.Forms.Control

Public Class ElectricCurrentDialog
    Inherits BaseWindow


#Region "定数"

#End Region

#Region "フィールード"
    Private _outdoorElectricCurrentEditor As OutdoorElectricCurrentEditor
    Private _indoorElectricCurrentEditor As IndoorElectricCurrentEditor

#End Region

#Region "プロパティ"

    Private _currentOutdoorNo As Integer

    ''' <summary>
    ''' Before Initialize runs both editors are Nothing, so the setter only stores the number, which
    ''' Initialize then reads.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property CurrentOutdoorNo() As Integer
        Get
            Return _currentOutdoorNo
        End Get
        Set(ByVal value As Integer)
            _currentOutdoorNo = value
            If _outdoorElectricCurrentEditor IsNot Nothing Then
                _outdoorElectricCurrentEditor.CurrentOutdoorNo = _currentOutdoorNo
                _outdoorElectricCurrentEditor.SetValue()
            End If

            If _indoorElectricCurrentEditor IsNot Nothing Then
                _indoorElectricCurrentEditor.CurrentOutdoorNo = _currentOutdoorNo
                _indoorElectricCurrentEditor.SetValue()
            End If
        End Set
    End Property

#End Region

#Region "イベントハンドラー"

    ''' <summary>
    ''' A failed validation shows the error and cancels the leave, so the user stays in the cell
    ''' being edited.
    ''' </summary>
    Private Sub OutdoorElectricCurrentSheet_LeaveEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveEditEventArgs) Handles OutdoorElectricCurrentSheet.LeaveEdit
        Try
            _outdoorElectricCurrentEditor.Validate()
        Catch exp As System.Exception
            Me.ShowException(exp)
            e.Cancel = True
        End Try
    End Sub

    Private Sub IndoorElectricCurrentSheet_LeaveEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveEditEventArgs) Handles IndoorElectricCurrentSheet.LeaveEdit
        Try
            _indoorElectricCurrentEditor.Validate()
        Catch exp As System.Exception
            Me.ShowException(exp)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' If the outdoor registration throws, the indoor registration is skipped and DialogResult is
    ''' not set here, so this handler does not close the dialog.
    ''' </summary>
    Private Sub OKActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKActionButton.Click

        Try

            '登録処理
            _outdoorElectricCurrentEditor.Register()
            _indoorElectricCurrentEditor.Register()
            Me.DialogResult = DialogResult.OK
        Catch ae As ApplicationException
            Me.ShowApplicationException(ae)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' CurrentOutdoorNo must be set before this runs, because both the setting lookup and the two
    ''' editors use it.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Dim setting As OutdoorSetting
        setting = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(Me.CurrentOutdoorNo)

        Dim detail As OutdoorDetails
        detail = New OutdoorDetails(setting, Parameter.Settings, Parameter.Equipment)

        '室外機型式の表示
        Me.OutdoorModelNameLabel.Text = detail.CapacityName

        'Sheetの初期化

        Me.OutdoorElectricCurrentSheet.MessageManager = Me.MessageManager
        ' The sheet receives the dialog's MessageManager before its editor is built around it.
        _outdoorElectricCurrentEditor = New OutdoorElectricCurrentEditor _
            (Me.OutdoorElectricCurrentSheet, Parameter.Settings, Parameter.Equipment)
        _outdoorElectricCurrentEditor.CurrentOutdoorNo = Me._currentOutdoorNo
        _outdoorElectricCurrentEditor.SetValue()

        Me.IndoorElectricCurrentSheet.MessageManager = Me.MessageManager
        _indoorElectricCurrentEditor = New IndoorElectricCurrentEditor _
            (Me.IndoorElectricCurrentSheet, Parameter.Settings, Parameter.Equipment)
        _indoorElectricCurrentEditor.CurrentOutdoorNo = Me._currentOutdoorNo
        _indoorElectricCurrentEditor.SetValue()
    End Sub
#End Region

End Class
