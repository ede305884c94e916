Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' One hourly outdoor dry-bulb temperature. Month, Day, Hour and Value are stored; the other
    ''' properties are the working columns that TemperatureTable builds from this class.
    ''' </summary>
    Public Class RecordEntity
        ''' <summary>
        ''' The first four fields are the stored record, and the seven after them back the working
        ''' columns.
        ''' </summary>
        Private _month As Integer
        Private _day As Integer
        Private _hour As Integer
        Private _value As Double
        ''' <summary>
        ''' These working fields are XmlIgnore, so a record read from a file has them all at zero
        ''' until they are filled.
        ''' </summary>
        Private _work As Integer
        Private _cool As Integer
        Private _heat As Integer
        Private _other As Integer
        Private _coolDbt As Integer
        Private _heatDbt As Integer
        Private _otherDbt As Integer

        ''' <summary>
        ''' Month, Day, Hour and Value are the only properties written as XML attributes; MMDD has
        ''' no setter, so the serializer skips it.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Month() As Integer
            Get
                Return _month
            End Get
            Set(ByVal value As Integer)
                _month = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property Day() As Integer
            Get
                Return _day
            End Get
            Set(ByVal value As Integer)
                _day = value
            End Set
        End Property

        ''' <summary>
        ''' 1 to 24; hour 24 closes the day.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Hour() As Integer
            Get
                Return _hour
            End Get
            Set(ByVal value As Integer)
                _hour = value
            End Set
        End Property

        ''' <summary>
        ''' Dry-bulb temperature in degrees Celsius.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Value() As Double
            Get
                ' Kept as a Double so fractional readings survive; only the DBT columns hold whole
                ' degrees.
                Return _value
            End Get
            Set(ByVal value As Double)
                _value = value
            End Set
        End Property

        ''' <summary>
        ''' Month and day as one number, e.g. 1 July gives 701, so date ranges filter numerically.
        ''' </summary>
        Public ReadOnly Property MMDD() As Integer
            Get
                ' Month counts in hundreds and Day stays below 100, so MMDD orders like the
                ' calendar: 31 January gives 131, below 1 February at 201, and 31 December gives
                ' 1231.
                Return _month * 100 + _day
            End Get
        End Property

        ''' <summary>
        ''' Day of the week in DayOfWeek numbering.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Work() As Integer
            Get
                ' In that numbering Sunday is 0 and Saturday is 6.
                Return _work
            End Get
            Set(ByVal value As Integer)
                _work = value
            End Set
        End Property

        ''' <summary>
        ''' Cool, Heat and Other are whole-number columns of the same row, and this class puts no
        ''' rule on their values.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Cool() As Integer
            Get
                Return _cool
            End Get
            Set(ByVal value As Integer)
                _cool = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Heat() As Integer
            Get
                Return _heat
            End Get
            Set(ByVal value As Integer)
                _heat = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Other() As Integer
            Get
                Return _other
            End Get
            Set(ByVal value As Integer)
                _other = value
            End Set
        End Property

        ''' <summary>
        ''' Rounded temperature of an hour counted for cooling.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CoolDBT() As Integer
            Get
                Return _coolDbt
            End Get
            Set(ByVal value As Integer)
                _coolDbt = value
            End Set
        End Property

        ''' <summary>
        ''' Like CoolDBT this is an Integer while Value stays a Double, so a rounded column can
        ''' differ from Value by up to half a degree.
        ''' </summary>
        <XmlIgnore()> _
        Public Property HeatDBT() As Integer
            Get
                Return _heatDbt
            End Get
            Set(ByVal value As Integer)
                _heatDbt = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property OtherDBT() As Integer
            Get
                Return _otherDbt
            End Get
            Set(ByVal value As Integer)
                _otherDbt = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create each record while
        ''' reading, and every field then starts at zero.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets only the four stored values; MMDD follows from month and day, and the working
        ''' columns stay zero.
        ''' </summary>
        Public Sub New(ByVal month As Integer, ByVal day As Integer, ByVal hour As Integer, ByVal value As Double)
            _month = month
            _day = day
            _hour = hour
            _value = value
        End Sub
    End Class
End Namespace
