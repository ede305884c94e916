Namespace Converter
	''' <summary>
	''' Every conversion step has an empty body, so this converter adds no conversion
	''' of its own.
	''' </summary>
	Public Class LengthConverter
		Inherits AbstractConverter

		Public Sub New(settings As Global.Midarel.Entity.Settings, equipment As Global.Midarel.Entity.EquipmentEntity)
			MyBase.New(settings, equipment)
		End Sub

		Protected Sub ConvertSettings()

		End Sub
		Protected Sub ConvertEquipment()

		End Sub
		Protected Sub ConvertJointData()

		End Sub
		Protected Sub ConvertOutdoorData()

		End Sub
		Protected Sub CovnertIndoorData()

		End Sub

	End Class
End Namespace
