Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' One named ratio identified by No; all three values are attributes of a Coefficient element.
    ''' </summary>
    Public Class CoefficientEntity
        ''' <summary>
        ''' No constructor is declared, so the implicit public parameterless one lets XmlSerializer
        ''' create the object, with No and Ratio starting at 0 and Name at Nothing.
        ''' </summary>
        Private _no As Integer
        Private _name As String
        Private _ratio As Double

        <XmlAttribute()> _
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        ''' <summary>
        ''' A Name left as Nothing is left out of the element when written, and a missing Name
        ''' attribute leaves it Nothing when read.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps any Double as given, including zero or negative values.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Ratio() As Double
            Get
                Return _ratio
            End Get
            Set(ByVal value As Double)
                _ratio = value
            End Set
        End Property

    End Class
End Namespace
