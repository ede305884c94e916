Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' Capacity and consumption pairs at the Normal, Interlevel and Lower levels, all stored as
    ''' attributes.
    ''' </summary>
    Public Class ModelAbilityEntity

        ''' <summary>
        ''' The three levels are stored as separate capacity and consumption pairs. No link between
        ''' capacity and consumption, or between levels, is enforced, so any Double is kept as
        ''' given.
        ''' </summary>
        Private _normalCapacity As Double
        Private _normalConsumption As Double
        Private _interlevelCapacity As Double
        Private _interlevelConsumption As Double
        Private _lowerCapacity As Double
        Private _lowerConsumption As Double

        ''' <summary>
        ''' DefaultValue records zero, the same value the constructor assigns, so an attribute
        ''' missing from the XML and one written as 0 both read back as zero and look alike to
        ''' callers.
        ''' </summary>
        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property NormalCapacity() As Double
            Get
                Return _normalCapacity
            End Get
            Set(ByVal value As Double)
                _normalCapacity = value
            End Set
        End Property

        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property NormalConsumption() As Double
            Get
                Return _normalConsumption
            End Get
            Set(ByVal value As Double)
                _normalConsumption = value
            End Set
        End Property

        ''' <summary>
        ''' Interlevel and Lower follow the Normal pattern exactly: a plain Double attribute with a
        ''' zero default and no conversion in the getter or setter.
        ''' </summary>
        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property InterlevelCapacity() As Double
            Get
                Return _interlevelCapacity
            End Get
            Set(ByVal value As Double)
                _interlevelCapacity = value
            End Set
        End Property

        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property InterlevelConsumption() As Double
            Get
                Return _interlevelConsumption
            End Get
            Set(ByVal value As Double)
                _interlevelConsumption = value
            End Set
        End Property

        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property LowerCapacity() As Double
            Get
                Return _lowerCapacity
            End Get
            Set(ByVal value As Double)
                _lowerCapacity = value
            End Set
        End Property

        <XmlAttribute()> _
        <DefaultValue(0.0F)> _
        Public Property LowerConsumption() As Double
            Get
                Return _lowerConsumption
            End Get
            Set(ByVal value As Double)
                _lowerConsumption = value
            End Set
        End Property

        ''' <summary>
        ''' Zero means no data. ModelEntity.IsNewModel and IsOldModel read a zero heating
        ''' NormalCapacity as an absent model.
        ''' </summary>
        Public Sub New()
            ' Double fields already start at 0, so these assignments change nothing at run time;
            ' they spell out the no-data state for each of the six values.
            _normalCapacity = 0
            _normalConsumption = 0
            _interlevelCapacity = 0
            _interlevelConsumption = 0
            _lowerCapacity = 0
            _lowerConsumption = 0
        End Sub
    End Class
End Namespace
