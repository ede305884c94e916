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
	''' <summary>Names the dialogs use for Edit and Create (Normal, None: editing an existing unit), and the dialogs' other modes.</summary>
	EditMode = Edit
	CreateEditMode = Create
	Normal = Edit
	None = Edit
	''' <summary>The project dialog's copy: a project not yet written, so it opens unsaved.</summary>
	Design = Copy
	IndoorAirHandlingUnit = 6
End Enum
