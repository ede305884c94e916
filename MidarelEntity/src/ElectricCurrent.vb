Imports VALRIVIA.Framework

''' <summary>
''' 室外機系統ごとの電流値の設定 (保護装置容量と電線サイズ) です。
''' </summary>
Public Class ElectricCurrent
    Inherits AbstractEntity

    ''' <summary>室外機の保護装置容量 (0 は既定値)</summary>
    Public Property OutdoorProtectionDeviceSize() As Double

    ''' <summary>室外機の電線サイズ</summary>
    Public Property OutdoorWireSize() As String = String.Empty

    ''' <summary>室内機の保護装置容量 (0 は既定値)</summary>
    Public Property IndoorProtectionDeviceSize() As Double

    ''' <summary>室内機の電線サイズ</summary>
    Public Property IndoorWireSize() As String = String.Empty

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As ElectricCurrent
        Return DirectCast(Me.ShallowClone, ElectricCurrent)
    End Function

End Class
