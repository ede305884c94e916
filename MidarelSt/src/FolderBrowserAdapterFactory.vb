''' <summary>
''' Picks a folder browser adapter by language code: only "IT", in any letter case, gets the
''' standard adapter.
''' </summary>
Public Class FolderBrowserAdapterFactory

	Public Shared Function Create(language As String) As IFolderBrowserAdapter
		Dim adapter As IFolderBrowserAdapter

		' A null language throws here, because ToUpperInvariant is called on it.
		Select Case language.ToUpperInvariant()
			Case "IT"
				adapter = New StandardFolderBrowserAdapter
			Case Else
				adapter = New ShortcutSelectableFolderBrowserAdapter
		End Select

		Return adapter
	End Function


End Class
