Imports VALRIVIA.Framework
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' One seasonal power consumption pattern: place, load item, start temperatures, operating
    ''' periods and weekly operating hours. The outside temperatures, frequency and models are
    ''' filled from the design settings when a report is made, and are not stored.
    ''' </summary>
    Public Class PatternEntity
        Inherits AbstractEntity

        Private _name As String
        Private _country As String
        Private _city As String
        Private _item As Integer
        Private _coolTemperatureStart As Integer
        Private _heatTemperatureStart As Integer
        Private _coolTemperatureOutside As Integer
        Private _heatTemperatureOutside As Integer
        Private _coolOperationFrom As Date
        Private _coolOperationTo As Date
        Private _heatOperationFrom As Date
        Private _heatOperationTo As Date
        Private _operation As OperationCollection
        Private _coolOperation As OperationCollection
        Private _heatOperation As OperationCollection
        Private _frequency As Integer
        Private _models As List(Of String)

        <XmlAttribute()> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property Country() As String
            Get
                Return _country
            End Get
            Set(ByVal value As String)
                _country = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property City() As String
            Get
                Return _city
            End Get
            Set(ByVal value As String)
                _city = value
            End Set
        End Property

        ''' <summary>
        ''' No of the CoefficientEntity whose ratio sets the design load.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Item() As Integer
            Get
                Return _item
            End Get
            Set(ByVal value As Integer)
                _item = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property CoolTemperatureStart() As Integer
            Get
                Return _coolTemperatureStart
            End Get
            Set(ByVal value As Integer)
                _coolTemperatureStart = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property HeatTemperatureStart() As Integer
            Get
                Return _heatTemperatureStart
            End Get
            Set(ByVal value As Integer)
                _heatTemperatureStart = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CoolTemperatureOutside() As Integer
            Get
                Return _coolTemperatureOutside
            End Get
            Set(ByVal value As Integer)
                _coolTemperatureOutside = value
            End Set
        End Property

        <XmlIgnore()> _
        Public Property HeatTemperatureOutside() As Integer
            Get
                Return _heatTemperatureOutside
            End Get
            Set(ByVal value As Integer)
                _heatTemperatureOutside = value
            End Set
        End Property

        ''' <summary>
        ''' Only month and day of the four period dates are used.
        ''' </summary>
        <XmlAttribute()> _
        Public Property CoolOperationFrom() As Date
            Get
                Return _coolOperationFrom
            End Get
            Set(ByVal value As Date)
                _coolOperationFrom = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property CoolOperationTo() As Date
            Get
                Return _coolOperationTo
            End Get
            Set(ByVal value As Date)
                _coolOperationTo = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property HeatOperationFrom() As Date
            Get
                Return _heatOperationFrom
            End Get
            Set(ByVal value As Date)
                _heatOperationFrom = value
            End Set
        End Property

        <XmlAttribute()> _
        Public Property HeatOperationTo() As Date
            Get
                Return _heatOperationTo
            End Get
            Set(ByVal value As Date)
                _heatOperationTo = value
            End Set
        End Property

        ''' <summary>
        ''' Weekly hours of files that had one list for both modes; ProjectManager moves them to
        ''' CoolOperation when it reads the file.
        ''' </summary>
        <XmlArrayItem("Operation", GetType(OperationEntity))> _
        Public Property Operation() As OperationCollection
            Get
                Return _operation
            End Get
            Set(ByVal value As OperationCollection)
                _operation = value
            End Set
        End Property

        <XmlArrayItem("Operation", GetType(OperationEntity))> _
        Public Property CoolOperation() As OperationCollection
            Get
                Return _coolOperation
            End Get
            Set(ByVal value As OperationCollection)
                _coolOperation = value
            End Set
        End Property

        <XmlArrayItem("Operation", GetType(OperationEntity))> _
        Public Property HeatOperation() As OperationCollection
            Get
                Return _heatOperation
            End Get
            Set(ByVal value As OperationCollection)
                _heatOperation = value
            End Set
        End Property

        ''' <summary>
        ''' 50 or 60; copied to each model before its rated values are read.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Frequency() As Integer
            Get
                Return _frequency
            End Get
            Set(ByVal value As Integer)
                _frequency = value
            End Set
        End Property

        ''' <summary>
        ''' Model (capacity) name of every outdoor unit to report; a name may repeat.
        ''' </summary>
        <XmlIgnore()> _
        Public ReadOnly Property Models() As List(Of String)
            Get
                Return _models
            End Get
        End Property

        Public Sub New()
            _name = String.Empty
            _country = String.Empty
            _city = String.Empty
            _coolOperationFrom = Date.Today
            _coolOperationTo = Date.Today
            _heatOperationFrom = Date.Today
            _heatOperationTo = Date.Today
            _operation = New OperationCollection
            _coolOperation = New OperationCollection
            _heatOperation = New OperationCollection
            _models = New List(Of String)
        End Sub

        ''' <summary>
        ''' The copy has its own operation lists and model list, so a report that fills Models
        ''' leaves the stored pattern unchanged.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim result As PatternEntity = CType(ShallowClone(), PatternEntity)
            result._operation = _operation.Clone
            result._coolOperation = _coolOperation.Clone
            result._heatOperation = _heatOperation.Clone
            result._models = New List(Of String)(_models)
            Return result
        End Function

        ''' <summary>
        ''' The pattern lists show the name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return _name
        End Function
    End Class
End Namespace
