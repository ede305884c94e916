' A dialog for editing a joint's name, actual pipe length and equivalent pipe length. Initialize
' reads ParentType, JointName, both lengths and MaximumLength, so they must be set before it runs.
' When the equivalent-factor option is on, the equivalent length is derived from the actual length
' times the factor and cannot be edited. On OK the input is validated, copied back into the
' properties and the dialog result becomes OK. Failures are reported through ShowException or
' ShowApplicationException.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.Common
Imports Midarel.St.Sheets

''' <summary>
''' 接手長入力ダイアログ
''' </summary>
Public Class PipeLengthDialog
    Inherits BaseWindow

    ''' <summary>
    ''' 親の種類を取得または設定します
    ''' </summary>
    ''' <value>親の種類を指定する列挙値</value>
    ''' <returns>親の種類を示す列挙値</returns>
    <Browsable(False), XmlIgnore()> _
    Public Property ParentType() As DataType
        Get
            Return _ParentType
        End Get
        Set(ByVal value As DataType)
            _ParentType = value
        End Set
    End Property
    Private _ParentType As DataType

    ''' <summary>
    ''' 継手名
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property JointName() As String = String.Empty
    ''' <summary>
    ''' 実管長
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property ActualPipeLength() As Double
    ''' <summary>
    ''' 相当管長
    ''' </summary>
    Public Property EquivalentPipeLength() As Double
    ''' <summary>
    ''' 最大長を取得または設定します
    ''' </summary>
    ''' <value>Double型の値を設定します</value>
    ''' <returns>Double型の値を返します</returns>
    <Browsable(False)> _
    Public Property MaximumLength() As Double

    Private Sub ActualPipeNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActualPipeNumericUpDown.ValueChanged
        Try

            ' The equivalent box is kept in step only when the factor option is on. For example,
            ' an actual length of 10 with a factor of 1.5 gives 15. With the option off, the two
            ' lengths are independent.
            If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then _
            Me.EquivalentPipeNumericUpDown.Value = Me.ActualPipeNumericUpDown.Value * Parameter.Settings.OptionSetting.Specify.EquivalentFactor
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' ヘルプボタンをクリックした際に発生します
    ''' </summary>
    ''' <param name="sender">このイベントを呼び出したオブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub HelpActionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpActionButton.Click
        Try

        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OKボタンがクリックされた際に発生します
    ''' </summary>
    ''' <param name="sender">このイベントを呼び出したオブジェクト</param>
    ''' <param name="e">イベントデータを格納している EventArgs</param>
    Private Sub OKActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKActionButton.Click
        Try
            ' Check throws on empty input, so SetValues and the OK result are skipped and the
            ' dialog stays open.
            Me.Check()
            Me.SetValues()

            Me.DialogResult = DialogResult.OK
        Catch ex As ApplicationException
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' 初期処理を行います
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' Ranges are set before values, because assigning a Value above Maximum throws.
        Me.SetUpdownRange()
        Me.SetLengthUnit()
        ' Enabled states are decided last, after all values are in place.
        Me.SetInitialValues()
        Me.ChangeControlEnabled()

    End Sub

    ''' <summary>
    ''' 各値の最大、最小値を設定します
    ''' </summary>
    Private Sub SetUpdownRange()

        ' The maximum is only ever raised, never lowered. A MaximumLength of 500 over a maximum of
        ' 100 gives 500, while 50 leaves it at 100.
        Me.ActualPipeNumericUpDown.Maximum = _
            Math.Max(Convert.ToDecimal(Me.MaximumLength), Me.ActualPipeNumericUpDown.Maximum)

        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then
            ' The maximum is scaled by the same factor as the values. A maximum of 500 with a
            ' factor of 1.5 allows 750, so derived values stay in range.
            Me.EquivalentPipeNumericUpDown.Maximum = Me.ActualPipeNumericUpDown.Maximum * Parameter.Settings.OptionSetting.Specify.EquivalentFactor
        Else
            Me.EquivalentPipeNumericUpDown.Maximum = Me.ActualPipeNumericUpDown.Maximum
        End If

        For Each numericUpDown As BasicNumericUpDown In New BasicNumericUpDown() _
            {Me.ActualPipeNumericUpDown, _
             Me.EquivalentPipeNumericUpDown}

            ' Both boxes show the number of decimals set in the view options.
            numericUpDown.DecimalPlaces = Parameter.Settings.OptionSetting.View.DecimalDigit

        Next

    End Sub

    ''' <summary>
    ''' 初期値を設定します
    ''' </summary>
    Private Sub SetInitialValues()
        Me.NameTextBox.Text = Me.JointName

        ' With the factor on, the stored equivalent length is ignored. The value is rebuilt by the
        ' ValueChanged handler when the actual length is assigned below, provided that value
        ' differs from the current one.
        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck = False Then
            Me.EquivalentPipeNumericUpDown.Value = Convert.ToDecimal(Me.EquivalentPipeLength)
        End If

        Me.ActualPipeNumericUpDown.Value = Convert.ToDecimal(Me.ActualPipeLength)

    End Sub

    ''' <summary>
    ''' 長さの単位を設定します
    ''' </summary>
    Private Sub SetLengthUnit()
        Dim view As Midarel.Entity.ViewOptionEntity = Parameter.Settings.OptionSetting.View
        Dim helper As New SheetHeaderHelper

        For Each headerLabel As BasicLabel In New BasicLabel() _
            {    _
                Me.ActualPipeUnitLabel _
            ,   Me.EquivalentPipeUnitLabel _
             }

            ' An empty caption and the pattern "{0}{1}" are passed, so both labels get the same
            ' text built from the configured length unit.
            headerLabel.Text = helper.GetTextWithUnit(String.Empty, view.LengthUnit, "{0}{1}")

        Next


    End Sub

    ''' <summary>
    ''' コントロールの有効/無効を変更します
    ''' </summary>
    Private Sub ChangeControlEnabled()

        '該当処理は配管の場合のみ
        If Me.ParentType = DataType.Pipe OrElse Parameter.Settings.OptionSetting.Specify.PipingRuleCheck = False Then
            ' Both lengths are locked when the parent is a pipe or when the piping rule check is
            ' off.
            Me.EquivalentPipeNumericUpDown.Enabled = False
            Me.ActualPipeNumericUpDown.Enabled = False
        End If

        '実管長を入力
        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then
            ' The equivalent length is locked because it is derived from the actual length.
            Me.EquivalentPipeNumericUpDown.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' 入力された値のチェックをします
    ''' </summary>
    Private Sub Check()
        ' Text is tested rather than Value, because a cleared box still holds a numeric Value.
        ' Focus moves to the box before the message is raised.
        If String.IsNullOrEmpty(Me.ActualPipeNumericUpDown.Text) Then
            Me.ActualPipeNumericUpDown.Focus()
            Throw New ApplicationException(MyBase.MessageManager.GetMessage(1200))
        End If
    End Sub

    ''' <summary>
    ''' 入力された値を変数にセットします
    ''' </summary>
    Private Sub SetValues()
        ' The Decimal control values are converted to Double for the caller to read after OK.
        Me.JointName = Me.NameTextBox.Text
        Me.ActualPipeLength = Convert.ToDouble(Me.ActualPipeNumericUpDown.Value)
        Me.EquivalentPipeLength = Convert.ToDouble(Me.EquivalentPipeNumericUpDown.Value)
    End Sub

End Class
