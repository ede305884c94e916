' Holds temperature-conditioned capacity data for one source: frequency, customer, vendor,
' temperature unit and a professional flag, plus four collections of indoor coefficients, defrost
' correspondence data, indoor formulas and outdoor formulas. The constructor creates the
' collections, and they have no setters, so callers and XML serialization fill them in place
' rather than replacing them. Matching against a search condition is handed to
' TemperatureSourceMatcher, with the entity itself passed as the source.
Imports VALRIVIA.Framework

Namespace Entity

    '温度条件型能力特性情報
    Public Class TemperatureCapacityEntity
        Inherits AbstractEntity
        Implements ITemperatureSource

        ''' <summary>
        ''' Nullable, so an unset frequency can be told apart from zero, just as an unset
        ''' IsProfessional can be told apart from False.
        ''' </summary>
        Public Property Frequency As Double? Implements ITemperatureSource.Frequency
        Public Property Customer As String Implements ITemperatureSource.Customer
        Public Property Vendor As String Implements ITemperatureSource.Vendor

        '温度単位
        Private _unit As TemperatureUnits
        Public Property Unit() As TemperatureUnits Implements ITemperatureSource.Unit
            Get
                Return _unit
            End Get
            Set(ByVal value As TemperatureUnits)
                _unit = value
            End Set
        End Property

        Public Property IsProfessional As Boolean? Implements ITemperatureSource.IsProfessional

        '温度特性係数
        Private _indoorCoefficients As IndoorCoefficientCollection
        ''' <summary>
        ''' XmlSerializer fills this getter-only collection by adding IndoorCoefficientEntity items
        ''' to the instance the constructor made.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem("IndoorCoefficient", GetType(IndoorCoefficientEntity))> _
        <Xml.Serialization.XmlArray("IndoorCoefficients")>
        Public ReadOnly Property IndoorCoefficients() As IndoorCoefficientCollection
            Get
                Return _indoorCoefficients
            End Get
        End Property

        '室外換算係数
        Private _defrosts As CorrespondenceDataCollection
        <Xml.Serialization.XmlArrayItem("Defrost", GetType(CorrespondenceData))>
        <Xml.Serialization.XmlArray("Defrosts")>
        Public ReadOnly Property Defrosts() As CorrespondenceDataCollection
            Get
                Return _defrosts
            End Get
        End Property

        '数式情報
        Private _indoorFormulas As IndoorFormulaCollection
        ''' <summary>
        ''' The formula collections name their items "Formula" but have no XmlArray attribute, so
        ''' their wrapper elements take the property names.
        ''' </summary>
        <Xml.Serialization.XmlArrayItem("Formula", GetType(IndoorFormula))>
        Public ReadOnly Property IndoorFormulas() As IndoorFormulaCollection
            Get
                Return _indoorFormulas
            End Get
        End Property
        Private _outdoorFormuras As OutdoorFormulaCollection
        <Xml.Serialization.XmlArrayItem("Formula", GetType(OutdoorFormula))>
        Public ReadOnly Property OutdoorFormulas() As OutdoorFormulaCollection
            Get
                Return _outdoorFormuras
            End Get
        End Property

        ''' <summary>
        ''' Every collection must be created here, because the properties have no setters and would
        ''' otherwise stay Nothing.
        ''' </summary>
        Sub New()
            _indoorFormulas = New IndoorFormulaCollection()
            _outdoorFormuras = New OutdoorFormulaCollection()
            _indoorCoefficients = New IndoorCoefficientCollection()
            _defrosts = New CorrespondenceDataCollection()
        End Sub

        Public Function IsMatch(cond As TemperatureSourceCondition) As Boolean
            Return TemperatureSourceMatcher.IsMatch(Me, cond)
        End Function

    End Class

End Namespace
