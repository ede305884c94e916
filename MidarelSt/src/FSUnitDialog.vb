Option Strict On

Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.Utility
Imports System.Xml.Serialization
Imports System.ComponentModel

Public Class FSUnitDialog

    Inherits BaseWindow

#Region "プロパティ"

    ''' <summary>
    ''' 親のタイプ。
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property ParentType As DataType

    ''' <summary>
    ''' FS 名。
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property FSName As String = String.Empty

    ''' <summary>
    ''' 実長。
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property ActualPipeLength As Double

    ''' <summary>
    ''' 相当長さ。
    ''' </summary>
    <Browsable(False), XmlIgnore()> _
    Public Property EquivalentPipeLength As Double

    ''' <summary>
    ''' 高低差分。
    ''' </summary>
    <Browsable(False)> _
    Public Property HeightDiff As Double

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Creates a new instance of this object.
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' /// The default initialization.
        InitializeComponent()
    End Sub

#End Region

#Region "イベントハンドラ"

    ''' <summary>
    ''' 実長が変更された場合に相当長さを換算して表示する。
    ''' </summary>
    Private Sub ActualPipeNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles ActualPipeNumericUpDown.ValueChanged
        Try
            ' Derive only while the factor calculation is on, so an entered or stored value is never overwritten:
            ' 12.0 × 1.5 gives 18.0.
            If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then
                Me.EquivalentPipeNumericUpDown.Value = Me.ActualPipeNumericUpDown.Value * Parameter.Settings.OptionSetting.Specify.EquivalentFactor
            End If
        Catch ex As Exception
            Me.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' OKボタンがクリックされた際のイベントハンドラ。
    ''' </summary>
    ''' <param name="sender">Sender object.</param>
    ''' <param name="e">EventArguments.</param>
    ''' <remarks></remarks>
    Private Sub OKActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKActionButton.Click

        Try

            ' /// Do check.
            Me.Check()

            ' /// Sets the values.
            Me.SetValues()

            ' /// Sets the dialog result.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As ApplicationException
            ' The dialog stays open because DialogResult is not set on a failed check.
            Me.ShowApplicationException(ex)
        Catch ex As Exception
            Me.ShowException(ex)
        End Try

    End Sub

#End Region

#Region "オーバーライド"

    ''' <summary>
    ''' 初期化。
    ''' </summary>
    Protected Overrides Sub Initialize()

        MyBase.Initialize()

        ' 前回の情報を表示
        Me.NameTextBox.Text = Me.FSName

        Me.ChangeControlEnabled()

        Dim viewSetting = Parameter.Settings.OptionSetting.View
        Dim helper As New Sheets.SheetHeaderHelper
        For Each label In {Me.ActualPipeUnitLabel, Me.EquivalentPipeUnitLabel, Me.HeightLabel}
            ' An empty text with "{0}{1}" leaves only the unit on each label.
            label.Text = helper.GetTextWithUnit(String.Empty, viewSetting.LengthUnit, "{0}{1}")
        Next

    End Sub

#End Region

#Region "プライベート関数"

    ''' <summary>
    ''' 画面の入力項目の編集可/不可設定およびデフォルト値設定を行う。
    ''' </summary>
    Private Sub ChangeControlEnabled()

        If _
            Me.ParentType = DataType.HeatSource Then

            ' 部位が「熱源機」の場合

            '実長、相当長さを使用不可に
            Me.EquivalentPipeNumericUpDown.Enabled = False
            Me.ActualPipeNumericUpDown.Enabled = False

        ElseIf Not Parameter.Settings.OptionSetting.Specify.PipingRuleCheck Then

            ' 部分別チェックなしの場合

            '実長、相当長さを使用不可に
            Me.EquivalentPipeNumericUpDown.Enabled = False
            Me.ActualPipeNumericUpDown.Enabled = False

        End If

        ' 小数点まるめ桁数
        For Each numeric As BasicNumericUpDown _
            In {Me.ActualPipeNumericUpDown, Me.EquivalentPipeNumericUpDown, Me.HeightNumericUpDown}
            ' This overrides the single decimal place set in the designer.
            numeric.DecimalPlaces = Parameter.Settings.OptionSetting.View.DecimalDigit
        Next

        '相当長さを計算するか否かの設定
        If Parameter.Settings.OptionSetting.Specify.EquivalentFactorCheck Then
            ' 相当長さを計算する場合、相当長さは使用不可に。
            Me.EquivalentPipeNumericUpDown.Enabled = False
            ' The upper limit follows the derivation, so the derived value cannot exceed it: an
            ' actual maximum of 100 with a factor of 1.5 allows up to 150. This is set before the
            ' actual length is loaded, because loading it fires the derivation.
            Me.EquivalentPipeNumericUpDown.Maximum = Me.ActualPipeNumericUpDown.Maximum * Parameter.Settings.OptionSetting.Specify.EquivalentFactor
        Else
            ' This value is kept. Loading the actual length fires ValueChanged, which recomputes
            ' it only while the factor calculation is on.
            Me.EquivalentPipeNumericUpDown.Value = CDec(Me.EquivalentPipeLength)
        End If

        ' データのセット
        Me.ActualPipeNumericUpDown.Value = CDec(Me.ActualPipeLength)
        Me.HeightNumericUpDown.Value = Convert.ToDecimal(Me.HeightDiff)

    End Sub

    ''' <summary>
    ''' 入力項目が問題なく入力されているかをチェックする。
    ''' </summary>
    Private Sub Check()

        '実長、相当長さがNullなら警告
        For Each num As System.Windows.Forms.NumericUpDown In {Me.ActualPipeNumericUpDown, Me.EquivalentPipeNumericUpDown}
            ' Check Text, not Value. A cleared field still holds its last valid Value.
            If String.IsNullOrEmpty(num.Text) Then
                num.Focus()
                ' Focus first so the empty field is selected when the message appears.
                Throw New ApplicationException(MyBase.MessageManager.GetMessage(1600))
            End If
        Next

        '高低差分がnullなら警告
        If String.IsNullOrEmpty(Me.HeightNumericUpDown.Text) Then
            Me.HeightNumericUpDown.Focus()
            Throw New ApplicationException(MyBase.MessageManager.GetMessage(1601))
        End If

    End Sub

    ''' <summary>
    ''' プロパティへ値をセットする。
    ''' </summary>
    Private Sub SetValues()

        ' Properties change only after Check passes, so Cancel leaves them as they were.
        Me.FSName = Me.NameTextBox.Text
        Me.ActualPipeLength = Convert.ToDouble(Me.ActualPipeNumericUpDown.Value)
        Me.EquivalentPipeLength = Convert.ToDouble(Me.EquivalentPipeNumericUpDown.Value)
        Me.HeightDiff = Convert.ToDouble(Me.HeightNumericUpDown.Value)

    End Sub

#End Region

End Class
