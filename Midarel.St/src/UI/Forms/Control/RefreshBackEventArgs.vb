' Event data carrying one string, set at construction and exposed read-only as Guid.
Namespace UI.Forms.Control
    Public Class RefreshBackEventArgs
        Inherits EventArgs

        Private _guid As String
        Public ReadOnly Property Guid As String
            Get
                Return _guid
            End Get
        End Property

        Public Sub New(ByVal guid As String)
            _guid = guid
        End Sub
    End Class
End Namespace
