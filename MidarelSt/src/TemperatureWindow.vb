' Shows a form for editing the outdoor cooling and heating temperatures held in
' Parameter.Settings.SystemSetting. Initialize and SetTemperature load each up-down control's
' range, step and starting value from TemperatureDefaultsManager. Check validates the entries
' against a chain of rules, and throws ApplicationException or returns False on failure. The save
' button and the closing path both run Check, then SetValues, then UpdateCapacity, so capacity is
' always recomputed from the values just written. Closing can also prompt to save, offer a version
' increment and save the project, and FormClosed hands the IsRefresh, IsSaved and IsChanged flags
' back to the owner window; SimpleMode skips the project save and the owner handoff.
Imports VALRIVIA.Framework.Util

Imports Midarel.Common.Util
Imports Midarel.St.Calculater
Imports Midarel.St.Connects.Rules
Imports Midarel.St.Controller
Imports Midarel.St.Entity
Imports Midarel.St.Manager

''' <summary>
''' 外気温度情報を表します。
''' </summary>
Public Class TemperatureWindow
    Inherits BaseWindow

#Region "Constant"

#End Region

#Region "Property"

    ''' <summary>
    ''' No separate field holds this flag: the save button's Enabled state is the flag. Setting it
    ''' to True disables both the button and the File &gt; Save item, and setting it to False
    ''' enables them.
    ''' </summary>
    Public Overrides Property IsSaved() As Boolean
        Get
            Return Not Me.SaveToolStripButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.SaveToolStripButton.Enabled = Not value
            Me.FileSaveToolStripMenuItem.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' When True, saving updates settings and capacity without SaveProject, closing skips
    ''' SetTopWindow and the version prompt, FormClosed skips the owner handoff, and
    ''' SettingChangeSuccess marks the owner unsaved instead of this form.
    ''' </summary>
    Private _simpleMode As Boolean = False

    <System.ComponentModel.Browsable(False)> _
    Public Property SimpleMode() As Boolean
        Get
            Return _simpleMode
        End Get
        Set(ByVal value As Boolean)
            _simpleMode = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' インスタンスを生成します。
    ''' </summary>
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Handlers are attached after InitializeComponent because the up-down controls only exist
        ' from that point on.
        AddEventHandler()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' 画面の初期表示処理を実行し、戻り表示処理時に再表示します。
    ''' </summary>
    Private Sub SystemSelectWindow_RefreshBack(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.RefreshBack

        Try
            ' Reruns the full initial setup, so ranges and values are re-read from the current
            ' settings whenever this form is returned to.
            Initialize()

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' 画面終了処理を実行します。
    ''' </summary>
    Private Sub TemperatureDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            ' Unless IsReturnTop is set (the Exit menu sets it), closing only validates and
            ' applies the inputs, with no prompt and no project save. A failed or throwing Check
            ' cancels the close.
            If Not Me.IsReturnTop Then
                If Not Check() Then
                    e.Cancel = True
                Else
                    SetValues()
                    UpdateCapacity()
                End If
                Return
            End If

            ' With no owner there is nothing to return to, so the form closes without prompting.
            If Me.Owner Is Nothing Then
                Return
            End If

            Dim selfClose As Boolean = False
            Dim back As Boolean = False

            ' Unsaved edits lead to a Yes/No/Cancel prompt. Yes validates, applies and recomputes,
            ' then sets back False so the project is saved. No discards the edits and skips
            ' saving. Cancel keeps the form open.
            If Not IsSaved Then
                Select Case ShowProjectConfirmMessage(3, System.Windows.Forms.MessageBoxButtons.YesNoCancel)

                    Case System.Windows.Forms.DialogResult.Yes
                        If Not Check() Then
                            e.Cancel = True
                            Return
                        End If
                        SetValues()
                        UpdateCapacity()
                        selfClose = True
                        back = False
                        IsChanged = True

                    Case System.Windows.Forms.DialogResult.No
                        selfClose = True
                        back = True
                        IsChanged = False

                    Case System.Windows.Forms.DialogResult.Cancel
                        e.Cancel = True

                End Select
            Else
                ' Nothing is unsaved, so the form closes and the project save is skipped unless
                ' the version prompt below is accepted.
                selfClose = True
                back = True

            End If

            ' SetTopWindow runs only when the form really closes itself, not after Cancel, and
            ' never in SimpleMode.
            If Not Me.SimpleMode AndAlso selfClose Then

                SetTopWindow()

            End If

            ' Is IsUpdatable flag enabled?
            If Not e.Cancel AndAlso Me.IsUpdatable AndAlso Not Me.SimpleMode Then

                ' Message 22 is formatted with the version string as it would read after
                ' StringUtils.IncrementString. Nothing is stored until the user answers Yes.
                Dim message As String = String.Format(MessageManager.GetMessage(22), StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version))

                ' version up revision
                If ShowProjectConfirmMessage(message, System.Windows.Forms.MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                    ' Accepting stores the incremented version and clears back. This forces
                    ' SaveProject below even if the user chose No at the earlier prompt.
                    Parameter.Settings.SystemSetting.Version = StringUtils.IncrementString(Parameter.Settings.SystemSetting.Version)
                    SetTopWindow()
                    back = False

                End If

            End If

            ' The project is written only when back is False, which happens after a Yes to the
            ' save prompt or to the version prompt.
            If Not back Then
                SaveProject(Me.CurrentHistory, Parameter.Settings)
            End If

        Catch ex As ApplicationException
            ' ApplicationException carries the validation messages thrown by Check. Showing it and
            ' cancelling keeps the user on the form to correct the input.
            ShowApplicationException(ex)
            e.Cancel = True

        Catch ex As Exception
            ShowException(ex)
            e.Cancel = True

        End Try

    End Sub

    ''' <summary>
    ''' 画面終了処理を実行します。
    ''' </summary>
    Private Sub TemperatureWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            ' An application exit or SimpleMode leaves the owner untouched.
            If e.CloseReason = Windows.Forms.CloseReason.ApplicationExitCall OrElse Me.SimpleMode Then
                Return
            End If

            If Not TypeOf Me.Owner Is BaseWindow Then
                Return
            End If

            ' Copies this form's status flags to the owner. The owner is asked to refresh for the
            ' current history Guid only when IsRefresh is set, and is then shown again.
            Dim ownerWindow As BaseWindow = DirectCast(Me.Owner, BaseWindow)
            ' Propagate this instance status to owner instance. 
            ownerWindow.IsRefresh = Me.IsRefresh
            ownerWindow.IsSaved = Me.IsSaved
            ownerWindow.IsChanged = Me.IsChanged


            If ownerWindow.IsRefresh Then
                ownerWindow.SetRefreshBack(Me.CurrentHistory.Guid)
            End If

            ownerWindow.Show()

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

    Private Sub TemperatureWindow_UnitChanged(ByVal sender As Object, ByVal e As Converter.UnitChangedEventArgs) Handles Me.UnitChanged

        Try

            ' Passes the saved setting values, not the control contents, so any unsaved entries
            ' are replaced when the unit changes.
            SetTemperature(Parameter.Settings.SystemSetting.CoolingTemperature, Parameter.Settings.SystemSetting.HeatingTemperature)

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

#Region "Action"

    ''' <summary>
    ''' 保存ボタンのクリック処理を実行します。
    ''' </summary>
    Private Sub FileSaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileSaveToolStripMenuItem.Click

        ' Routes the menu item through the button so both follow one save path, including its
        ' validation and exception handling.
        Me.SaveToolStripButton.PerformClick()

    End Sub

    ''' <summary>
    ''' 入力された運転条件をもとに再計算せずにアプリケーションを終了します。
    ''' </summary>
    Private Sub FileExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileExitToolStripMenuItem.Click

        Try

            ' Setting IsReturnTop before Close sends FormClosing down the prompt-and-save path
            ' instead of the plain apply path.
            Me.IsReturnTop = True
            Me.Close()

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' デザインコンディション情報ダイアログを表示します。
    ''' </summary>
    Private Sub ToolDesignConditionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolDesignConditionToolStripMenuItem.Click
        Try

            ShowDesignConditionDialog()

        Catch ex As ExceedPowerException
            ' ExceedPowerException gets its own display rather than the generic exception dialog.
            ShowExceedHorsepowerException(ex)

        Catch ex As Exception
            ShowException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' オプション情報の設定ダイアログを表示します。
    ''' </summary>
    Private Sub ToolSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolSettingToolStripMenuItem.Click

        Try

            ShowSettingDialog(Parameter.Settings.OptionSetting)

        Catch ex As ExceedPowerException
            ShowExceedHorsepowerException(ex)

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' ヘルプ画面を表示します。
    ''' </summary>
    Private Sub HelpContentsIndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpContentsIndexToolStripMenuItem.Click

        MyBase.ShowHelp()

    End Sub

    ''' <summary>
    ''' バージョン情報のダイアログを表示します。
    ''' </summary>
    Private Sub HelpAboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpAboutToolStripMenuItem.Click

        ShowVersionDialog()

    End Sub

    ''' <summary>
    ''' 入力された運転条件をもとに冷却能力計算に再計算を実行し、計画情報を最新の状態に更新します。
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click

        Try

            ' Check outdoor temperature.
            If Not Check() Then
                ' Check returns False when a request checker rejects the values. Every other
                ' failure is thrown and reaches the handlers below.
                Exit Sub
            End If

            ' Set object values.
            SetValues()

            ' Update capacity.
            UpdateCapacity()

            ' In SimpleMode the settings and capacity are still updated, but the project is not
            ' saved. The flags below are set in both modes.
            If Not Me.SimpleMode Then
                ' Save project.
                SaveProject(Me.CurrentHistory, Parameter.Settings)
            End If

            ' IsSaved flag make true.
            Me.IsSaved = True
            ' IsChanged flag make true.
            Me.IsChanged = True

        Catch ex As ApplicationException
            ShowApplicationException(ex)

        Catch ex As Exception
            ShowException(ex)

        End Try

    End Sub

#End Region

#Region "Method"

    ''' <summary>
    ''' Runs the base initialization first, then loads the temperature controls from the saved
    ''' settings.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        SetTemperature(Parameter.Settings.SystemSetting.CoolingTemperature, Parameter.Settings.SystemSetting.HeatingTemperature)

    End Sub

    ''' <summary>
    ''' Every call resets both controls to the defaults for the current settings condition, then
    ''' overrides each value in turn. An explicit argument is used when it is present; otherwise the
    ''' project's stored value is used when its unit matches the current unit. For example, with a
    ''' cooling range of -10 to 43, a passed 50 ends as 43.
    ''' </summary>
    Private Sub SetTemperature(ByVal cooling As Decimal?, ByVal heating As Decimal?)

        Dim outdoorDefaults As DefaultsOutdoorEntity = (New TemperatureDefaultsManager).GetDefault(TemperatureSourceCondition.Create(Parameter.Settings)).Outdoor

        Me.CoolNumericUpDown.Minimum = outdoorDefaults.Cooling.Minimum
        Me.CoolNumericUpDown.Maximum = outdoorDefaults.Cooling.Maximum
        ' Minimum and Maximum are assigned before Value because NumericUpDown throws
        ' ArgumentOutOfRangeException for a Value outside its range. The standard value applies
        ' whenever no override below replaces it.
        Me.CoolNumericUpDown.Value = outdoorDefaults.Cooling.Standard
        Me.CoolNumericUpDown.Increment = outdoorDefaults.Cooling.Step

        Me.HeatNumericUpDown.Minimum = outdoorDefaults.Heating.Minimum
        Me.HeatNumericUpDown.Maximum = outdoorDefaults.Heating.Maximum
        Me.HeatNumericUpDown.Value = outdoorDefaults.Heating.Standard
        Me.HeatNumericUpDown.Increment = outdoorDefaults.Heating.Step

        ' An explicit cooling value is saturated to the range just set. Each Value
        ' assignment raises ValueChanged and reaches
        ' Control_Changed.
        If cooling.HasValue Then
            Me.CoolNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate(cooling.Value, outdoorDefaults.Cooling.Minimum, outdoorDefaults.Cooling.Maximum)
        ElseIf Parameter.Project.OptionEntity.Condition.Outdoor.CoolingDry.HasValue AndAlso _
        Parameter.Project.OptionEntity.View.TemperatureUnit = Parameter.Settings.OptionSetting.View.TemperatureUnit Then
            Me.CoolNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate( _
                Convert.ToDecimal(Parameter.Project.OptionEntity.Condition.Outdoor.CoolingDry.Value), _
                outdoorDefaults.Cooling.Minimum, _
                outdoorDefaults.Cooling.Maximum)
        End If

        If heating.HasValue Then
            Me.HeatNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate(heating.Value, outdoorDefaults.Heating.Minimum, outdoorDefaults.Heating.Maximum)
        ElseIf Parameter.Project.OptionEntity.Condition.Outdoor.HeatingWet.HasValue AndAlso _
        Parameter.Project.OptionEntity.View.TemperatureUnit = Parameter.Settings.OptionSetting.View.TemperatureUnit Then
            Me.HeatNumericUpDown.Value = Midarel.Common.Util.NumberUtils.Saturate( _
                Convert.ToDecimal(Parameter.Project.OptionEntity.Condition.Outdoor.HeatingWet.Value), _
                outdoorDefaults.Heating.Minimum, _
                outdoorDefaults.Heating.Maximum)
        End If
    End Sub

    ''' <summary>
    ''' 温度単位に応じた換算単位を取得します。
    ''' </summary>
    Private Function GetConvertUnit(ByVal unit As TemperatureUnits) As ConvertUtils.TemperatureUnits

        ' Celsius and Fahrenheit both map to the Celsius conversion unit and Kelvin maps to
        ' Kelvin. Any other value throws InvalidOperationException.
        Select Case unit
            Case TemperatureUnits.Celsius, TemperatureUnits.Fahrenheit
                Return ConvertUtils.TemperatureUnits.Celsius
            Case TemperatureUnits.Kelvin
                Return ConvertUtils.TemperatureUnits.Kelvin
            Case Else
                Throw New InvalidOperationException()
        End Select

    End Function

    ''' <summary>
    ''' 入力された外気温度に問題がないかどうかをチェックします。
    ''' </summary>
    Private Function Check() As Boolean

        ' The checks run in a fixed order: empty text, default range, FA intake, local cooling and
        ' heating rules, farthest pipe, request checkers, and then the push-up notice. Each thrown
        ' failure first focuses the control concerned.
        Dim condition As TemperatureSourceCondition = TemperatureSourceCondition.Create(Parameter.Settings)

        ' Get cooling and heating temperature.
        Dim outdoorDefaults As DefaultsOutdoorEntity = (New TemperatureDefaultsManager).GetDefault(condition).Outdoor

        ' Check whether cooling temperature is empty.
        If String.IsNullOrEmpty(Me.CoolNumericUpDown.Text) Then
            ' Text is checked separately because a cleared box can be blank while Value still
            ' holds the last number.
            Me.CoolNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.InvalidCooling, condition))
        End If

        ' Check whether heating temperature is empty.
        If String.IsNullOrEmpty(Me.HeatNumericUpDown.Text) Then
            Me.HeatNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.InvalidHeating, condition))
        End If

        ' Convert cooling and heating temperature.
        Dim temperatureCooling As Decimal = Me.CoolNumericUpDown.Value
        Dim temperatureHeating As Decimal = Me.HeatNumericUpDown.Value

        ' Check whether temperature is not in range.
        If Not outdoorDefaults.Cooling.Within(temperatureCooling) OrElse _
        Not outdoorDefaults.Heating.Within(temperatureHeating) Then
            ' Focus goes to the cooling control even when only the heating value is out of range.
            Me.CoolNumericUpDown.Focus()
            Throw New ApplicationException(TemperatureStrings.GetSpecificString(MessageID.InvalidOutdoorTemperature, condition))
        End If

        ' The FA intake rule is checked against the cooling value only, converted to Double.
        If New FAIntakeTemperatureRule(Parameter.Settings).IsMatch(Convert.ToDouble(temperatureCooling)) = False Then

            Me.CoolNumericUpDown.Focus()
            Throw New ApplicationException(Me.MessageManager.GetMessage(1103))
        End If


        Dim rule As TemperatureLocalRule = TemperatureLocalRule.Create(Parameter.Settings, Parameter.Equipment)

        Dim coolingMatch As LocalRuleMatch = rule.IsChangeableCooling(temperatureCooling)
        If Not coolingMatch.IsMatch Then
            Me.CoolNumericUpDown.Focus()
            ' Message 306 is used when the value is over the limit and 308 otherwise. Both are
            ' filled with the rule's limit and unit name.
            Throw New ApplicationException(Me.MessageManager.GetMessage(If(coolingMatch.IsOver, 306, 308), coolingMatch.Cooling, coolingMatch.UnitName))
        End If

        Dim heatingMatch As LocalRuleMatch = rule.IsChangeableHeating(temperatureHeating)
        If Not heatingMatch.IsMatch Then
            Me.HeatNumericUpDown.Focus()
            Throw New ApplicationException(Me.MessageManager.GetMessage(If(heatingMatch.IsOver, 306, 308), heatingMatch.Heating, heatingMatch.UnitName))
        End If

        ' The farthest pipe rule is checked against the heating value. A Unit result passes; an
        ' information result throws message 709 with the temperature, the length and their current
        ' unit marks.
        Dim farthestPipeResult As Result(Of Unit, FarthestPipeInformation) = New FarthestPipeRule(Parameter.Settings, Parameter.Equipment).Result(Convert.ToDouble(temperatureHeating))
        farthestPipeResult.Match(
            Sub(none As Unit)
            End Sub,
            Sub(info As FarthestPipeInformation)
                Throw New ApplicationException(MessageManager.GetMessage(709, info.Temperature, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.TemperatureUnit), info.Length, PhysicalUnitStrings.GetMark(Parameter.Settings.OptionSetting.View.LengthUnit)))
            End Sub)

        ' Clone settings and sets values. After that, parameter check is done.
        Dim settings As Midarel.Entity.Settings = Parameter.Settings.Clone()
        ' The candidate values go into a clone so that the request checkers see them while
        ' Parameter.Settings stays unchanged if validation fails.
        SetValues(settings)

        Dim checker1 As IndoorRequestChecker = New IndoorRequestChecker(settings, Parameter.Equipment, Me.MessageManager)
        If Not checker1.Check() Then
            Return False
        End If

        Dim checker2 As OutdoorRequestChecker = New OutdoorRequestChecker(settings, Parameter.Equipment, Me.MessageManager)
        If Not checker2.Check() Then
            Return False
        End If

        ' The push-up rule uses the live settings and only shows an information box, so Check
        ' still returns True when it applies.
        Dim pushUpResult As Result(Of Unit, PushUpInformation) = New TemperaturePushUpRule().Result(temperatureHeating, Parameter.Settings)
        pushUpResult.Match(
            Sub(none As Unit)
            End Sub,
            Sub(info As PushUpInformation)
                Dim cond As TemperatureSourceCondition = TemperatureSourceCondition.Create(Parameter.Settings)
                System.Windows.Forms.MessageBox.Show(TemperatureStrings.GetSpecificString(info.MessageID, cond, info.Temperature), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Sub)

        Return True

    End Function

    ''' <summary>
    ''' Writes the control values into the live settings, which UpdateCapacity and SaveProject read.
    ''' </summary>
    Private Sub SetValues()
        SetValues(Parameter.Settings)
    End Sub

    Private Sub SetValues(ByVal settings As Midarel.Entity.Settings)

        settings.SystemSetting.CoolingTemperature = Me.CoolNumericUpDown.Value
        settings.SystemSetting.HeatingTemperature = Me.HeatNumericUpDown.Value

    End Sub

    ''' <summary>
    ''' 冷却能力計算を実行します。
    ''' </summary>
    Private Sub UpdateCapacity()

        ' Recomputes capacity from Parameter.Settings, so SetValues must run before this call, as
        ' every caller here does.
        Dim updater As CapacityUpdater = New CapacityUpdater(Parameter.Settings, Parameter.Equipment)
        updater.Update()

    End Sub

    Private Sub AddEventHandler()

        ' ValueChanged also fires for each Value assignment made in SetTemperature, not only for
        ' user edits.
        AddHandler Me.CoolNumericUpDown.ValueChanged, AddressOf Control_Changed
        AddHandler Me.HeatNumericUpDown.ValueChanged, AddressOf Control_Changed

    End Sub

    ''' <summary>
    ''' After the settings dialog succeeds, the form is marked for refresh and flagged unsaved. In
    ''' SimpleMode the owner, cast to BaseWindow, is flagged instead, so its save controls become
    ''' enabled.
    ''' </summary>
    Protected Overrides Sub SettingChangeSuccess()
        MyBase.SettingChangeSuccess()

        Me.IsRefresh = True

        If Me.SimpleMode Then
            DirectCast(Me.Owner, BaseWindow).IsSaved = False
        Else
            Me.IsSaved = False
        End If

    End Sub

#End Region

End Class
