' Shows option choices for one indoor unit setting and lets the user tick them in a sheet. The
' caller must set Parameter and EditIndoor before Initialize runs, or it throws. Initialize builds
' an IndoorDetails from EditIndoor and Parameter's settings and equipment, shows the model name,
' and fills the sheet through OptionalListEditor. Each handler makes a new editor over the same
' sheet, so the sheet itself holds the choices between calls. OK passes those choices to Register
' and closes the dialog.
Imports GrapeCity.Win.ElTabelle
Imports Midarel.St.Sheets
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Entity
Imports Midarel.Entity

''' <summary>
''' オプション選択肢子画面
''' </summary>
''' <remarks></remarks>
Public Class OptionalSelectDialog

#Region " Property "
    ''' <summary>室内機設定</summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property EditIndoor() As IndoorSetting

        ''' <summary>
        ''' GET処理
        ''' </summary>
        ''' <value></value>
        ''' <returns>取得値</returns>
        ''' <remarks></remarks>
        Get
            Return m_EditIndoor
        End Get

        ''' <summary>
        ''' SET処理
        ''' </summary>
        ''' <value>設定値</value>
        ''' <remarks></remarks>
        Set(ByVal Value As IndoorSetting)
            m_EditIndoor = Value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for EditIndoor; it must be set before Initialize.
    ''' </summary>
    Private m_EditIndoor As IndoorSetting
#End Region

#Region " Event Handles "
    ''' <summary>
    ''' チェックボックス状態変更イベント
    ''' </summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">シートイベント引数</param>
    ''' <remarks></remarks>
    Private Sub OptionalListSheet_CellCheckedChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles OptionalListSheet.CellCheckedChanged

        ' Runs before the row is synced, so the sync sees the sheet after this call.
        Me.OptionalListSheet.ManualInput()

        Dim editor As New OptionalListEditor(Me.OptionalListSheet, Parameter.Settings)
        ' Only the row whose check box changed is synced.
        editor.SyncCheckState(e.Position.Row)
    End Sub

    ''' <summary>
    ''' OK押下イベント
    ''' </summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub OKActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKActionButton.Click

        ' Built from the same inputs as in Initialize, so Register gets the same details the sheet
        ' was filled from.
        Dim selected As New IndoorDetails(EditIndoor, Parameter.Settings, Parameter.Equipment)
        Dim editor As New OptionalListEditor(Me.OptionalListSheet, Parameter.Settings)
        editor.Register(selected)

        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region " Method "
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        ' Base setup runs before the checks below.
        MyBase.Initialize()

        ' Settings and Equipment are read from Parameter below.
        If Parameter Is Nothing Then
            Throw New InvalidOperationException("Parameter is null.")
        End If

        If EditIndoor Is Nothing Then
            Throw New InvalidOperationException("Indoor setting is null.")
        End If

        '--------------------------------------------------
        ' 機種名設定
        '--------------------------------------------------
        Dim selected As New IndoorDetails(EditIndoor, Parameter.Settings, Parameter.Equipment)
        ' A null or empty CapacityName shows ModelName alone; otherwise ModelFullName.
        If String.IsNullOrEmpty(selected.CapacityName) Then
            ModelNameLabel.Text = selected.ModelName
        Else
            ModelNameLabel.Text = selected.ModelFullName
        End If

        '--------------------------------------------------
        ' オプション選択肢設定
        '--------------------------------------------------
        Dim editor As New OptionalListEditor(Me.OptionalListSheet, Parameter.Settings)
        ' Fills the sheet's option rows from the built details.
        editor.SetValue(selected)
    End Sub
#End Region

End Class
