''' <summary>
''' 冷媒管の種別を表します
''' </summary>
Public Enum PipeType
	''' <summary>ガス管</summary>
	Gas = 0
	''' <summary>液管</summary>
	Liquid = 1
End Enum
