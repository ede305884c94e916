' Declares the drawing window's toolbar, menu and status-bar controls together with the state the
' window keeps, such as the zoom text, the number for the next indoor unit and the drawing flag.
' The constructor only runs InitializeComponent, and Dispose releases the components container
' before handing cleanup to the base class.
Imports Midarel.St.Sheets
Imports Midarel.St.Entity


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SimpleDrawWindow
    Inherits DrawWindowBase

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method with a matching Handles clause receive this control's events, and
    ''' assigning a new control to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents ToolElectricCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ElectricCurrentToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents ZoomOutToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents ZoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox

    Friend WithEvents PercentageToolStripLabel As System.Windows.Forms.ToolStripLabel

    Friend WithEvents ZoomInToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents OutdoorToolStrip As System.Windows.Forms.ToolStrip

    Friend WithEvents OutdoorTypeToolStripLabel As System.Windows.Forms.ToolStripLabel

    Friend WithEvents OutdoorTypeToolStripComboBox As Midarel.St.UI.Forms.Control.ValueChangeableToolStripComboBox

    Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel

    Friend WithEvents RunModeToolStripLabel As System.Windows.Forms.ToolStripLabel

    Friend WithEvents HandToolStripButton As System.Windows.Forms.ToolStripButton

    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    '機種選択用のエディタを参照します。
    Private _indoorDetailEditor As IndoorDetailsEditor

    '機種選択用のエディタを参照します。
    Private _outdoorDetailEditor As OutdoorDetailsEditor

    '表示倍率を記憶します。
    Private _zoomValue As String

    '追加する室内機の識別番号
    Private _createIndoorNo As Integer

    '機種タイプ(ここだけインスタンスとして保持)
    Private _modelType As Midarel.ModelTypes

    Private _baseSettings As Midarel.Entity.Settings

    '図面描画中の時、True
    Private _isDrawing As Boolean = False

    Private _information As InformationDisplayDialog

    Private _equipmentInfo As Midarel.St.Entity.EquipmentInformation

    ''' <summary>
    '''    総合実施設計作図アプリケーション ユーザーインターフェース クラス
    ''' </summary>
    Public Sub New()
        ' Any further setup of this window is left to InitializeComponent.
        Me.InitializeComponent()

    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone; it can also be Nothing when no components were registered.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base class cleanup still runs if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
