' Input bundle of constants, country weather data and model lists. TemperatureTable reads
' Countries and expects it, and each country's cities, to be sorted by name. There is no
' constructor, so every collection is Nothing until assigned.
Imports System.Xml.Serialization

Namespace Entity

    Public Class Parameter
        Private _constant As ConstantEntity
        Private _countries As CountryInformationCollection
        Private _models As ModelCollection
        Private _others As ModelCollection
        Private _secretMode As Boolean

        ''' <summary>
        ''' Constant tables of coefficients, temperatures, standards and emissions.
        ''' </summary>
        Public Property Constant() As ConstantEntity
            Get
                Return _constant
            End Get
            Set(ByVal value As ConstantEntity)
                _constant = value
            End Set
        End Property

        ''' <summary>
        ''' Searched by BinarySearch on name in TemperatureTable, so it must be kept in name order.
        ''' </summary>
        Public Property Countries() As CountryInformationCollection
            Get
                Return _countries
            End Get
            Set(ByVal value As CountryInformationCollection)
                _countries = value
            End Set
        End Property

        Public Property Models() As ModelCollection
            Get
                Return _models
            End Get
            Set(ByVal value As ModelCollection)
                _models = value
            End Set
        End Property

        ''' <summary>
        ''' Second model list of the same collection type as Models.
        ''' </summary>
        Public Property Others() As ModelCollection
            Get
                Return _others
            End Get
            Set(ByVal value As ModelCollection)
                _others = value
            End Set
        End Property

        Public Property SecretMode() As Boolean
            Get
                Return _secretMode
            End Get
            Set(ByVal value As Boolean)
                _secretMode = value
            End Set
        End Property
    End Class
End Namespace
