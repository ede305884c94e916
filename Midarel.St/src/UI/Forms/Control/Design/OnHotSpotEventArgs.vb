' Event data for a hot-spot notification: an X and Y integer pair plus a DesignDraw OnHotSpots
' state, all fixed at construction and exposed only through read-only properties.
Option Strict On

Namespace UI.Forms.Control.Design
	Public NotInheritable Class OnHotSpotEventArgs
		Inherits EventArgs

		Dim _x As Integer
		Dim _y As Integer
		Dim _state As DesignDraw.OnHotSpots

		Public ReadOnly Property X() As Integer
			Get
				Return _x
			End Get
		End Property

		Public ReadOnly Property Y() As Integer
			Get
				Return _y
			End Get
		End Property

        Public ReadOnly Property State() As DesignDraw.OnHotSpots
            Get
                Return _state
            End Get
        End Property

        ''' <summary>
        ''' Any integers, negative included, are stored as given; state is only read here, so the
        ''' caller's ByRef variable stays untouched.
        ''' </summary>
        Public Sub New(ByVal x As Integer, ByVal y As Integer, ByRef state As DesignDraw.OnHotSpots)
            _x = x
            _y = y
            _state = state
        End Sub

	End Class

End Namespace
