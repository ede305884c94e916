' Event data pairing an integer number with a DesignDraw Exports state, both captured once by the
' constructor and readable only afterward through properties.
Option Strict On

Namespace UI.Forms.Control.Design

	Public NotInheritable Class ExportEventArgs
		Inherits EventArgs

        Dim _number As Integer
		Dim _state As DesignDraw.Exports

		Public ReadOnly Property Number() As Integer
			Get
				Return _number
			End Get
		End Property

        Public ReadOnly Property State() As DesignDraw.Exports
            Get
                Return _state
            End Get
        End Property

        ''' <summary>
        ''' The constructor only reads state and never assigns to it, so the caller's variable
        ''' passed ByRef is left unchanged.
        ''' </summary>
        Public Sub New(ByVal number As Integer, ByRef state As DesignDraw.Exports)
            _number = number
            _state = state
        End Sub

	End Class

End Namespace
