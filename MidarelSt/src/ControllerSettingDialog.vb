' Edits a cloned copy of one controller-settings collection (BMS system, compliant, central or
' on/off, picked in Initialize) one controller at a time. The controller number comes from a combo
' box, and the selected entity's name, schedule-timer flag and connected-system grid are shown in
' the form. Before another controller or LANTALIA-LINK line is loaded, GetSetting writes the form
' back into the current entity, so edits build up in the clone. OK, or Yes when closing, runs
' Check (validation by the sheet editor) and then SetValues, which replaces the matching
' collection in Parameter.Settings with the clone's entities. The _isRun flag keeps control
' updates made by code from marking the dialog unsaved.
Imports System.ComponentModel
Imports VALRIVIA.Framework.UI.Forms.Control
Imports GrapeCity.Win.ElTabelle
Imports Midarel.Entity

Public Class ControllerSettingDialog
    Inherits BaseWindow

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Property"
    <Browsable(False)> _
    Public Overrides Property IsSaved() As Boolean
        Get
            ' No separate flag exists: the OK button's Enabled state is the unsaved marker, so a
            ' disabled OK means saved.
            Return Not Me.OKActionButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.OKActionButton.Enabled = Not value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property IsLantaliaLinkEnabled() As Boolean
        Get
            ' AndAlso binds tighter than OrElse, so this reads (BMS editing and a compliant-series
            ' BMS system) or RemoteType Compliant; e.g. AllowBmsSystemEditing False with
            ' RemoteType Compliant still gives True.
            Return Me.AllowBmsSystemEditing AndAlso SystemTypeExtensions.IsCompliantSeries(Me.BmsSystem.System) OrElse Me.RemoteType = ControllerType.Compliant
        End Get
    End Property

    ''' <summary>
    ''' Used as the prefix of each combo entry, e.g. SystemName "X" and number 3 give "X No.3".
    ''' </summary>
    Private _SystemName As String
    <Browsable(False)> _
    Public Property SystemName() As String
        Get
            Return Me._SystemName
        End Get
        Set(ByVal value As String)
            Me._SystemName = value
        End Set
    End Property

    Private _AllowBmsSystemEditing As Boolean
    <Browsable(False)> _
    Public Property AllowBmsSystemEditing() As Boolean
        Get
            Return Me._AllowBmsSystemEditing
        End Get
        Set(ByVal value As Boolean)
            Me._AllowBmsSystemEditing = value
        End Set
    End Property

    Private _BmsSystem As BmsType
    <Browsable(False)> _
    Public Property BmsSystem() As BmsType
        Get
            Return Me._BmsSystem
        End Get
        Set(ByVal value As BmsType)
            Me._BmsSystem = value
        End Set
    End Property

    Private _NetworkSystem As BmsType
    <Browsable(False)> _
    Public Property NetworkSystem() As BmsType
        Get
            Return Me._NetworkSystem
        End Get
        Set(ByVal value As BmsType)
            Me._NetworkSystem = value
        End Set
    End Property

    Private _RemoteType As ControllerType
    <Browsable(False)> _
    Public Property RemoteType() As ControllerType
        Get
            Return Me._RemoteType
        End Get
        Set(ByVal value As ControllerType)
            Me._RemoteType = value
        End Set
    End Property

    ''' <summary>
    ''' Number of combo entries, numbered 1 to RemoteCount; zero or less leaves the list empty and
    ''' nothing selected.
    ''' </summary>
    Private _RemoteCount As Integer
    <Browsable(False)> _
    Public Property RemoteCount() As Integer
        Get
            Return Me._RemoteCount
        End Get
        Set(ByVal value As Integer)
            Me._RemoteCount = value
        End Set
    End Property
#End Region

#Region "Member"
    Private _isEdit As Boolean
    Private _editor As Sheets.ConnectionSystemEditor

    ''' <summary>
    ''' True while handlers change controls from code, so TextChanged and CheckedChanged handlers
    ''' skip marking the dialog unsaved.
    ''' </summary>
    Private _isRun As Boolean
    ''' <summary>
    ''' Working clone; Parameter.Settings is untouched until SetValues copies it back.
    ''' </summary>
    Private _activeRemoteCollection As ControllerSettingCollection
    ''' <summary>
    ''' Entity currently shown in the form, or Nothing when no controller is selected.
    ''' </summary>
    Private _activeRemoteEntity As ControllerSettingEntity
#End Region

#Region "Form Closing Event"
    Private Sub ControllerSettingDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Already saved: the dialog closes without asking.
            If Me.IsSaved Then Exit Sub

            ' Yes saves before closing, No closes and drops the clone's edits, Cancel keeps the
            ' dialog open.
            Dim result As System.Windows.Forms.DialogResult = Me.MessageManager.Show(1000, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.Yes Then
                ' If Check throws, the catch blocks cancel the close so the user can correct the
                ' values.
                Me.Check()
                Me.SetValues()
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
            e.Cancel = True
        Catch ex As Exception
            Me.ShowException(ex)
            e.Cancel = True
        End Try
    End Sub
#End Region

#Region "Controller Events"
    ''' <summary>
    ''' リモコンコンボボックス変更
    ''' </summary>
    Private Sub RemoteComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoteComboBox.SelectedValueChanged
        Try
            Me._isRun = True
            ' A RemoteType not handled in Initialize leaves the collection Nothing, so selection
            ' changes do nothing.
            If Me._activeRemoteCollection Is Nothing Then Exit Sub

            ' Keep the outgoing controller's edits; the first selection has no previous entity.
            If Not Me._activeRemoteEntity Is Nothing Then
                Me.GetSetting()
            End If

            ' Any value other than an Integer leaves no active entity.
            If TypeOf Me.RemoteComboBox.SelectedValue Is Integer Then
                Me._activeRemoteEntity = Me._activeRemoteCollection.GetEntity(Convert.ToInt32(Me.RemoteComboBox.SelectedValue))
            Else
                Me._activeRemoteEntity = Nothing
            End If

            If Me._activeRemoteEntity Is Nothing Then
                ' Only the name is cleared; the checkbox and grid keep their previous contents.
                Me.NameTextBox.Text = String.Empty
            Else
                Me.NameTextBox.Text = Me._activeRemoteEntity.Name
                Me.ScheduleTimerCheckBox.Checked = Me._activeRemoteEntity.ConnectedScheduleTimer

                ' During Initialize the combo selects No.1 before the editor exists, so that grid
                ' update is done later in Initialize.
                If Not Me._editor Is Nothing Then
                    Me._editor.SetCheck(Me._activeRemoteEntity.ConnectSystemCollection, Me._activeRemoteCollection)
                End If
            End If

        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me._isRun = False
        End Try
    End Sub

    ''' <summary>
    ''' 名前
    ''' </summary>
    Private Sub NameTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameTextBox.TextChanged
        Try
            If Me._isRun Then Exit Sub
            If Me._activeRemoteEntity Is Nothing Then Exit Sub '追加 20070831
            Me.IsSaved = False
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' LANTALIA_LINK選択
    ''' </summary>
    Private Sub LineRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Line1RadioButton.CheckedChanged, Line2RadioButton.CheckedChanged
        Try
            Me._isRun = True
            ' CheckedChanged fires for both the radio being cleared and the one being set; only
            ' the newly checked one goes on, and Finally still resets _isRun.
            If Not DirectCast(sender, RadioButton).Checked Then Exit Sub
            If Me._activeRemoteCollection Is Nothing OrElse _
               Me._editor Is Nothing Then
                Exit Sub
            End If
            If Not Me._activeRemoteEntity Is Nothing Then
                ' The grid is read back under the old line number before the editor is switched to
                ' the other line.
                Me.GetSetting()
            End If

            ' Line1 gives 1, otherwise 2.
            Me._editor.SelectLantaliaLinkNo = If(Me.Line1RadioButton.Checked, 1, 2)
            If Not Me._activeRemoteEntity Is Nothing Then
                ' Redraws the grid checks for the new line.
                Me._editor.SetCheck(Me._activeRemoteEntity.ConnectSystemCollection, Me._activeRemoteCollection)
                Me.IsSaved = False
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        Finally
            Me._isRun = False
        End Try
    End Sub

    ''' <summary>
    ''' タイマー接続設定
    ''' </summary>
    Private Sub ScheduleTimerCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScheduleTimerCheckBox.CheckedChanged
        If Me._isRun Then Exit Sub
        If Me._activeRemoteEntity Is Nothing Then Exit Sub
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' セルクリック
    ''' </summary>
    Private Sub ConnectSystemSheet_CellClick(ByVal sender As Object, ByVal e As ClickEventArgs) Handles ConnectSystemSheet.CellClick
        Try
            If Me._activeRemoteEntity Is Nothing Then Exit Sub
            ' The editor applies the click to the entity's connection collection directly.
            Me._editor.RowClickChange(e, Me._activeRemoteEntity.ConnectSystemCollection)
            Me.IsSaved = False
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub
#End Region


#Region "Button Events"

    Private Sub OKActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKActionButton.Click
        Try
            ' Check and SetValues run before the dialog is marked saved, so a failure leaves OK
            ' enabled and the dialog open.
            Me.Check()
            Me.SetValues()
            Me.IsSaved = True
            ' IsSaved is set first, so FormClosing, triggered by setting DialogResult, closes
            ' without prompting.
            Me.DialogResult = DialogResult.OK
        Catch ex As Calculater.IntegrityViolationException
            ' Marks the rows that failed validation in the grid before showing the message.
            Me._editor.PaintErrorRow(Me._activeRemoteCollection)
            Me.ShowIntegrityViolationException(ex)
        Catch ex As ApplicationException
            Me._editor.PaintErrorRow(Me._activeRemoteCollection)
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' 初期化
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        '初期化
        If Me.AllowBmsSystemEditing Then
            ' Cloned so that cancelling leaves the stored settings unchanged.
            Me._activeRemoteCollection = Me.Parameter.Settings.CentralControllerSetting.BmsSystemSettings.Clone
            '--タイトル変更
            Me.Text = Me.MessageManager.GetMessage(1004)
            '--グループタイトル変更
            Me.RemoteGroupBox.Text = Me.MessageManager.GetMessage(1005)
            '--ラベルタイトル変更
            Me.RemoteLabel.Text = Me.MessageManager.GetMessage(1006)
        Else
            Select Case Me.RemoteType
                Case ControllerType.Compliant
                    Me._activeRemoteCollection = Me.Parameter.Settings.CentralControllerSetting.CompliantSettings.Clone
                Case ControllerType.Central
                    Me._activeRemoteCollection = Me.Parameter.Settings.CentralControllerSetting.CentralSettings.Clone
                Case ControllerType.OnOff
                    Me._activeRemoteCollection = Me.Parameter.Settings.CentralControllerSetting.OnOffSettings.Clone
            End Select
            '--タイトル変更
            Me.Text = Me.MessageManager.GetMessage(1001)
            '--グループタイトル変更
            Me.RemoteGroupBox.Text = Me.MessageManager.GetMessage(1002)
            '--ラベルタイトル変更
            Me.RemoteLabel.Text = Me.MessageManager.GetMessage(1003)
        End If
        Me.LantaliaLinkLineLabel.Enabled = Me.IsLantaliaLinkEnabled
        Me.Line1RadioButton.Enabled = Me.IsLantaliaLinkEnabled
        Me.Line2RadioButton.Enabled = Me.IsLantaliaLinkEnabled

        ' Combo items pair a label with a controller number, e.g. RemoteCount 3 gives labels No.1
        ' to No.3 with values 1 to 3.
        Dim temp = New List(Of KeyValuePair(Of String, Integer))

        For i As Integer = 1 To Me.RemoteCount
            temp.Add(New KeyValuePair(Of String, Integer)(String.Format("{0} No.{1}", Me.SystemName, i), i))
        Next
        '--コンボボックス設定
        Me.RemoteComboBox.ValueMember = "Value"
        Me.RemoteComboBox.DisplayMember = "Key"
        ' Binding can raise SelectedValueChanged; the handler copes with the editor not yet
        ' existing.
        Me.RemoteComboBox.DataSource = temp
        ' Going through -1 before 1 makes selecting No.1 a real change, so the handler loads
        ' entity 1.
        Me.RemoteComboBox.SelectedValue = -1
        If Me.RemoteCount >= 1 Then
            Me.RemoteComboBox.SelectedValue = 1
        End If

        '--エディタ初期化
        Me._editor = New Sheets.ConnectionSystemEditor(Me.ConnectSystemSheet, _
                                                       Parameter.Settings, _
                                                       Parameter.Equipment, _
                                                       Me.MessageManager, Me.BmsSystem, Me.NetworkSystem, _
                                                       Me.RemoteType)
        ' Passes the BMS editing mode on to the editor as well.
        Me._editor.AllowBmsSystemEditing = Me.AllowBmsSystemEditing   '非準拠機種でBMS SYSTEM設定ができてしまう

        ' The line selection is set only when LANTALIA-LINK applies to this equipment.
        If Me.IsLantaliaLinkEnabled Then        'LANTALIA-LINKが対象機器でない場合はTCC-Linkを選択できないようにする
            Me._editor.SelectLantaliaLinkNo = 1
        End If

        '--初期表示
        Me._editor.SetValue()
        If Not Me._activeRemoteEntity Is Nothing Then
            Me._editor.SetCheck(Me._activeRemoteEntity.ConnectSystemCollection, Me._activeRemoteCollection)
        End If

        '--初期化終了
        Me.IsSaved = True
    End Sub

    ''' <summary>
    ''' 保存可否をチェック。違反がある場合はExceptionをスローする。
    ''' </summary>
    Private Sub Check()
        ' Copies the form into the entity so validation sees the latest values.
        If Not Me._activeRemoteEntity Is Nothing Then
            Me.GetSetting()
        End If

        ' The editor checks the whole collection and reports violations by throwing.
        Me._editor.Check(Me._activeRemoteCollection)
    End Sub

    ''' <summary>
    ''' 承認された設定値をコレクションに設定する。
    ''' </summary>
    Private Sub SetValues()
        If Not Me._activeRemoteEntity Is Nothing Then
            Me.GetSetting()
        End If

        If Me.AllowBmsSystemEditing Then
            ' Clear and AddRange replace the contents but keep the same collection object held by
            ' Parameter.Settings; the clone's entities are the ones added.
            Me.Parameter.Settings.CentralControllerSetting.BmsSystemSettings.Clear()
            Me.Parameter.Settings.CentralControllerSetting.BmsSystemSettings.AddRange(CType(Me._activeRemoteCollection, IEnumerable(Of Midarel.Entity.ControllerSettingEntity)))
        Else
            Select Case Me.RemoteType
                Case ControllerType.Compliant
                    Me.Parameter.Settings.CentralControllerSetting.CompliantSettings.Clear()
                    Me.Parameter.Settings.CentralControllerSetting.CompliantSettings.AddRange(CType(Me._activeRemoteCollection, IEnumerable(Of Midarel.Entity.ControllerSettingEntity)))
                Case ControllerType.Central
                    Me.Parameter.Settings.CentralControllerSetting.CentralSettings.Clear()
                    Me.Parameter.Settings.CentralControllerSetting.CentralSettings.AddRange(CType(Me._activeRemoteCollection, IEnumerable(Of Midarel.Entity.ControllerSettingEntity)))
                Case ControllerType.OnOff
                    Me.Parameter.Settings.CentralControllerSetting.OnOffSettings.Clear()
                    Me.Parameter.Settings.CentralControllerSetting.OnOffSettings.AddRange(CType(Me._activeRemoteCollection, IEnumerable(Of Midarel.Entity.ControllerSettingEntity)))
            End Select
        End If
    End Sub

    Private Sub GetSetting()
        ' Needs a non-Nothing active entity; every caller checks this first.
        Me._activeRemoteEntity.Name = Me.NameTextBox.Text
        Me._activeRemoteEntity.ConnectedScheduleTimer = Me.ScheduleTimerCheckBox.Checked
        If Not Me._editor Is Nothing Then
            ' The editor returns a collection built from the grid, which replaces the entity's
            ' collection; without an editor the grid is not read.
            Me._activeRemoteEntity.ConnectSystemCollection = Me._editor.GetSetting(Me._activeRemoteEntity.ConnectSystemCollection)
        End If
    End Sub

End Class
