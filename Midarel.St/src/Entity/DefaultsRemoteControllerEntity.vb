' Pairs a model text with a remote controller number; DefaultsRemoteControllerCollection compares
' Model with a number's text or "*".
Namespace Entity

    Public Class DefaultsRemoteControllerEntity : Inherits VALRIVIA.Framework.AbstractEntity

        ''' <summary>
        ''' Starts as an empty string, which matches no model number and not "*".
        ''' </summary>
        Private _model As String = String.Empty
        Private _no As Integer

        Public Property Model As String
            Get
                Return Me._model
            End Get
            Set(value As String)
                Me._model = value
            End Set
        End Property

        Public Property No As Integer
            Get
                Return Me._no
            End Get
            Set(value As Integer)
                Me._no = value
            End Set
        End Property
    End Class
End Namespace
