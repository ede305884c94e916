Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' A start temperature offered for cooling or heating, and the outside (design) temperature at
    ''' which the load reaches its full value. Both are whole degrees Celsius.
    ''' </summary>
    Public Class TemperatureEntity
        Private _start As Integer
        Private _outside As Integer
        Private _enabled As Boolean

        ''' <summary>
        ''' Temperature at which the load line reaches zero.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Start() As Integer
            Get
                Return _start
            End Get
            Set(ByVal value As Integer)
                _start = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property Outside() As Integer
            Get
                Return _outside
            End Get
            Set(ByVal value As Integer)
                _outside = value
            End Set
        End Property

        ''' <summary>
        ''' Only enabled entries are offered in the start temperature lists.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
            End Set
        End Property

        Public Sub New()
            _enabled = True
        End Sub

        Public Sub New(ByVal start As Integer, ByVal outside As Integer)
            Me.New()
            _start = start
            _outside = outside
        End Sub
    End Class
End Namespace
