' Event data carrying a single DesignDraw Changes value, set once by the constructor and exposed
' read-only so handlers cannot alter it.
Option Strict On
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw

Namespace UI.Forms.Control.Design

	Public NotInheritable Class ChangeEventArgs
		Inherits EventArgs

		Dim _changeType As Changes

		Public ReadOnly Property ChangeType() As Changes
			Get
				Return _changeType
			End Get
		End Property

		Public Sub New(ByVal changeType As Changes)
			_changeType = changeType
		End Sub


	End Class

End Namespace
