Namespace Converter
	''' <summary>
	''' Every conversion step is overridden with an empty body, so this converter adds no conversion
	''' of its own.
	''' </summary>
	Public Class LengthConverter
		Inherits AbstractConverter

		Public Sub New(settings As Global.Midarel.Entity.Settings, equipment As Global.Midarel.Entity.EquipmentEntity)
			MyBase.New(settings, equipment)
		End Sub

		Protected Overrides Sub ConvertSettings()

		End Sub
		Protected Overrides Sub ConvertEquipment()

		End Sub
		Protected Overrides Sub ConvertJointData()

		End Sub
		Protected Overrides Sub ConvertOutdoorData()

		End Sub
		Protected Overrides Sub CovnertIndoorData()

		End Sub

	End Class
End Namespace
