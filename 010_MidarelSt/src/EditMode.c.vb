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
End Enum
