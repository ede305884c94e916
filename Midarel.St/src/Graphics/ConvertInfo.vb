' Holds a DataType, an integer and a flag that are set once in the constructors and then exposed
' only through read-only properties.
Namespace Graphics
    Public Class ConvertInfo
        Private _Type As DataType
        Private _Info As Integer
        Private _HasLongPipe As Boolean

        ''' <summary>
        ''' Chains to the three-argument constructor, so HasLongPipe is False when it is not given.
        ''' </summary>
        Public Sub New(type As DataType, info As Integer)
            Me.New(type, info, False)
        End Sub
        ''' <summary>
        ''' Stores the arguments as given, without checking them.
        ''' </summary>
        Public Sub New(type As DataType, info As Integer, hasLongPipe As Boolean)
            _Type = type
            _Info = info
            _HasLongPipe = hasLongPipe
        End Sub

        Public ReadOnly Property Type As DataType
            Get
                Return _Type
            End Get
        End Property
        Public ReadOnly Property Info As Integer
            Get
                Return _Info
            End Get
        End Property
        Public ReadOnly Property HasLongPipe As Boolean
            Get
                Return _HasLongPipe
            End Get
        End Property
    End Class
End Namespace
