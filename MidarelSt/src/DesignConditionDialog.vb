' Declares the controls and private state of a dialog window built on the framework's BaseWindow,
' and releases its component container when the window is disposed. The controls cover fan speed
' factors at three levels, indoor cooling and heating temperatures, room humidity, remote
' controller and fan speed choices, a capacity auto switch, and unit settings for diameter,
' temperature scale, decimal digits and currency. Every control field is declared WithEvents, so a
' method of the class can attach to its events through a Handles clause.
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.ElTabelle
Imports GrapeCity.Win.BaseGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DesignConditionDialog
    Inherits BaseWindow

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach these controls directly, and WithEvents
    ''' moves any Handles-bound handlers to the new instance when a field is given a different
    ''' control.
    ''' </summary>
    Friend WithEvents FanSpeedFactorMediumLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FanSpeedFactorLowLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FanSpeedFactorHighLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FanSpeedFactorHighRatedNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents FanSpeedFactorMediumRatedNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents FanSpeedFactorLowRatedNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents FanSpeedFactorLowSensibleNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents FanSpeedFactorMediumSensibleNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents RemoteControllerComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents IndoorHeatingWetNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents RoomHumidityNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents IndoorCoolingWetNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents IndoorCoolingDryNumericUpDown As VALRIVIA.Framework.UI.Forms.Control.BasicNumericUpDown
    Friend WithEvents CapacityAutoCheckBox As VALRIVIA.Framework.UI.Forms.Control.BasicCheckBox
    Friend WithEvents FanSpeedComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents RemoteControllerLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CapacityAutoLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents FanSpeedLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorHeatingWetLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents RoomHumidityLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorCoolingWetLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents IndoorCoolingDryLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    ''' <summary>
    ''' The unit controls use plain WinForms GroupBox, Panel and RadioButton types, while the other
    ''' controls use the framework's Basic control types.
    ''' </summary>
    Friend WithEvents UnitSettingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DiameterLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents DiameterPanel As System.Windows.Forms.Panel
    Friend WithEvents DiameterInchRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DiameterMmRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TemperaturePanel As System.Windows.Forms.Panel
    Friend WithEvents TemperatureFahrenheitRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TemperatureCelsiusRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TemperatureLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents DecimalDigitComboBox As VALRIVIA.Framework.UI.Forms.Control.BasicComboBox
    Friend WithEvents DecimalDigitLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents CurrencyTextBox As VALRIVIA.Framework.UI.Forms.Control.BasicTextBox
    Friend WithEvents CurrencyLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel

#Region " Fields"
    ''' <summary>
    ''' Three Decimal values and the selected option entity are kept as private instance state,
    ''' apart from the values shown in the numeric controls; Decimal keeps exact base-ten values
    ''' without binary floating-point rounding.
    ''' </summary>
    Private _indoorCoolingDryDefinition As Decimal
    Private _indoorCoolingWetDefinition As Decimal
    Private _roomHumidityDefinition As Decimal
    Private _selectedOption As Midarel.Entity.OptionEntity
#End Region

    ''' <summary>
    ''' The debugger steps over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base window's Dispose runs even if disposing the container
        ' throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects such as
            ' the container are left alone; the Nothing check covers a container that was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing on lets BaseWindow release its own resources under the same rule.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
