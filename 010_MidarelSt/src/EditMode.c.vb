''' <summary>
''' Modeを表します
''' </summary>
Public Enum EditMode
	''' <summary>編集</summary>
	Edit
	''' <summary>新規作成</summary>
	Create
	''' <summary>コピー新規作成</summary>
	Copy
	''' <summary>Names the dialogs use for Edit and Create, and the dialogs' other modes.</summary>
	EditMode = Edit
	CreateEditMode = Create
	None = 3
	Normal = 4
	Design = 5
	IndoorAirHandlingUnit = 6
End Enum
