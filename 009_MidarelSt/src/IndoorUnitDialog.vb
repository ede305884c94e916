''' <summary>
''' 室内機選定画面
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class IndoorUnitDialog
    Inherits BaseWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose runs during form teardown, so any exception here is passed to ShowException
        ' instead of escaping to the caller that is closing the form.
        Try
            ' components stays Nothing when the designer registered no container-owned
            ' component, and disposing is False on the finalizer path, where other managed
            ' objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The base form is disposed only after the container's components, so the child
            ' controls it releases are never used by a component that is still alive.
            MyBase.Dispose(disposing)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are Friend WithEvents, so Handles clauses attach to whatever object is
    ''' stored in them; assigning a new control moves the handlers to it and drops them from the
    ''' old one.
    ''' </summary>
    Friend WithEvents IndoorSelectLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorDataLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorUnitGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    ''' <summary>
    ''' The numbers in these radio button names do not follow declaration order, so find a
    ''' button by its name rather than by its position in this list.
    ''' </summary>
    Friend WithEvents IndoorRadioButton13 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton12 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton11 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton10 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorUnitPanel As VALRIVIA.Framework.UI.Forms.Control.BasicPanel
    Friend WithEvents IndoorRadioButton09 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton08 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton07 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton06 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton05 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton04 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton03 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton02 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton01 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents IndoorRadioButton14 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    ''' <summary>
    ''' IndoorDataSheet has a type from this product's own namespace, while the other controls
    ''' come from VALRIVIA.Framework or Windows Forms.
    ''' </summary>
    Friend WithEvents IndoorDataSheet As Midarel.St.UI.Forms.Control.SettingSheet

    Friend WithEvents SubmittalDocumentToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDesignConditionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndoorRadioButton29 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton30 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents IndoorRadioButton31 As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton

#Region " Fields "

    ''' <summary>
    ''' _indoorListEditor and _selectedListEditor are both IndoorListEditor and are kept as
    ''' separate instances, so a change made through one does not reach the other's sheet.
    ''' </summary>
    Private _indoorListEditor As Sheets.IndoorListEditor

    ''' <summary>室内機入力情報シート用エディター、プロパティ</summary>
    Private _detailEditor As Sheets.IndoorDetailsEditor

    ''' <summary>室外機入力情報シート用エディター、プロパティ</summary>
    Private _outdoorListEditor As Sheets.OutdoorListEditor

    ''' <summary>選択室内機シート用エディター、プロパティ</summary>
    Private _selectedListEditor As Sheets.IndoorListEditor

    ' Simpleモードかどうか
    Private _simpleMode As Boolean

    ' モード（設計状態/製作状態）
    Private _mode As EditMode

    ' 選択中の室外機番号
    Private _currentOutdoorNo As Integer

    ' 処理中（変更検出OFF）
    Private _updating As Boolean

#End Region


End Class
