' Maps a plain Boolean onto the item's three-state Enabled setting, never leaving it at Default.
Imports Infragistics.Win.UltraWinExplorerBar

Public Module ExplorerBarItemExtensions

	<System.Runtime.CompilerServices.Extension()>
	Public Sub SetEnabled(item As UltraExplorerBarItem, enabled As Boolean)
		item.Settings.Enabled = If(enabled, Infragistics.Win.DefaultableBoolean.True, Infragistics.Win.DefaultableBoolean.False)
	End Sub

End Module
