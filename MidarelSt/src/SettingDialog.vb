' Declares the designer-side half of a settings dialog built on BaseWindow. It holds the dialog's
' controls: a tab control with two tab pages, group boxes, SettingSheet grids, check boxes, radio
' buttons, flow layout panels, buttons and a label. It also holds the private working state that
' the dialog's other partial code can share. Disposal releases the designer component container
' first and then hands off to the base window.
Imports VALRIVIA.Framework.UI.Forms.Control

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SettingDialog
    Inherits BaseWindow

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if releasing the component container throws,
        ' so the base window is always torn down.
        Try
            ' When disposing is False the call comes from finalization, and other managed objects
            ' must not be touched. The container stays Nothing when the designer created no
            ' components, hence the null check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new control to a field
    ''' moves its handlers to that control.
    ''' </summary>
    Friend WithEvents OutputIndoorFloorCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputIndoorPowerCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputIndoorModelCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputIndoorTypeCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputIndoorNameCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents UrlLinkLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents LocalDocumentGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    ''' <summary>
    ''' This sheet's type is fully qualified while the Table sheets use the relative
    ''' UI.Forms.Control path, and both forms name the same SettingSheet type.
    ''' </summary>
    Friend WithEvents LocalDocumentSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents LocalDocumentFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LocalDocumentDeleteButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents LocalDocumentEditButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents LocalDocumentAddButton As VALRIVIA.Framework.UI.Forms.Control.BasicButton
    Friend WithEvents BasicTabControl1 As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl
    Friend WithEvents CadAndPdfTabPage As TabPage
    Friend WithEvents TableTabPage As TabPage
    Friend WithEvents TableIndoorGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents TableSystemGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents TableSystemSheet As UI.Forms.Control.SettingSheet
    Friend WithEvents TableOutdoorGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents TableOutdoorSheet As UI.Forms.Control.SettingSheet
    Friend WithEvents TableIndoorSheet As UI.Forms.Control.SettingSheet
    Friend WithEvents OutputIndoorCoolingCapacityCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputIndoorHeatingCapacityCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents IndoorCapacityCheckFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents IndoorCoolingCapacityCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputLineTypeGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OutputLineTypeFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OutputLineAllRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents OutputLinePipingRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents OutputLineWiringRadioButton As VALRIVIA.Framework.UI.Forms.Control.BasicRadioButton
    Friend WithEvents OutputCentralControllerGroupBox As VALRIVIA.Framework.UI.Forms.Control.BasicGroupBox
    Friend WithEvents OutputCentralControllerCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents OutputActualSizeCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents ConnectingMarginLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents ConnectingMarginCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents ShieldWireDrawingCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox

    ''' <summary>
    ''' Private Const, so the value is inlined at compile time and visible only inside this class.
    ''' </summary>
    Private Const ConnectingMargin As Integer = 5
    Private _optionSetting As Midarel.Entity.OptionEntity
    ''' <summary>
    ''' Booleans start as False, so a fresh dialog begins unchanged and not auto-inputting until
    ''' code sets these flags.
    ''' </summary>
    Private _isChanged As Boolean
    Private _autoInputing As Boolean
    Private _documentEditor As Sheets.DocumentSettingEditor
    ''' <summary>
    ''' Decimal fields start at 0D until assigned.
    ''' </summary>
    Private _indoorCoolingDryDefinition As Decimal
    Private _indoorCoolingWetDefinition As Decimal
    Private _roomHumidityDefinition As Decimal
    ''' <summary>
    ''' MethodInvoker is a parameterless Sub delegate that stays Nothing until assigned, so any
    ''' invocation must check for Nothing first.
    ''' </summary>
    Private _SettingChangeSuccessAction As System.Windows.Forms.MethodInvoker

End Class
