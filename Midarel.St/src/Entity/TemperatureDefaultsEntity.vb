' Holds a set of default temperatures together with the frequency, customer, vendor, unit and
' professional attributes that IsMatch compares against a condition. Outdoor, Indoor and FAIntake
' give general defaults, while the unit-type and model-type collections hold per-type entries.
' Operational temperatures come from the unit-type entry when one yields a value, and otherwise
' fall back to the general maximum. Indoor ranges merge the general range with the model-type
' entry and are memoized per model type, so the collections must be complete before the first
' range query.
Option Strict On
Imports System.Xml.Serialization

Namespace Entity
    Public Class TemperatureDefaultsEntity
        Implements ITemperatureSource

        Public Property Frequency As Double? Implements ITemperatureSource.Frequency
        Public Property Customer As String Implements ITemperatureSource.Customer
        Public Property Vendor As String Implements ITemperatureSource.Vendor
        Public Property Unit As TemperatureUnits Implements ITemperatureSource.Unit
        Public Property IsProfessional As Boolean? Implements ITemperatureSource.IsProfessional

        Public Property Outdoor As New DefaultsOutdoorEntity

        ''' <summary>
        ''' Read-only with an initializer, so the collection always exists. XmlSerializer fills it
        ''' by adding items, each written as a UnitType element.
        ''' </summary>
        <XmlArrayItem("UnitType", GetType(DefaultsUnitTypeEntity))>
        Public ReadOnly Property UnitTypes As New DefaultsUnitTypeCollection

        Public Property Indoor As New DefaultsIndoorEntity

        <XmlArrayItem("ModelType", GetType(DefaultsModelTypeEntity))>
        Public ReadOnly Property ModelTypes As New DefaultsModelTypeCollection

        Public Property FAIntake As New DefaultsFAIntakeEntity

        Public Function IsMatch(cond As TemperatureSourceCondition) As Boolean
            Return TemperatureSourceMatcher.IsMatch(Me, cond)
        End Function

        Public Function GetOutdoorCoolingOperationalTemperature(unitType As UnitTypes, indoorWB As Double) As Decimal
            ' When the unit type has no default entry, or the entry gives no value for indoorWB,
            ' the result is Outdoor.Cooling.Maximum. Otherwise the entry's value is returned after
            ' conversion with ToDecimal.
            Return Maybe.Create(Me.UnitTypes.GetDefault(unitType)).
                Bind(Function(d As DefaultsUnitTypeEntity) d.GetOutdoorCoolingOperationalTemperature(indoorWB)).
                Match(Function(value As Double) value.ToDecimal,
                      Function() Me.Outdoor.Cooling.Maximum)
        End Function

        Public Function GetIndoorCoolingWetOperationalTemperature(unitType As UnitTypes, outdoorDB As Double) As Double
            ' UnitTypes.None skips the lookup and goes straight to Indoor.CoolingWet.Maximum, as
            ' do a missing entry and an empty result. A value that is found passes through
            ' ToDecimal and back to Double.
            Return Maybe.Create(If(unitType = Midarel.UnitTypes.None, Nothing, Me.UnitTypes.GetDefault(unitType))).
                Bind(Function(d As DefaultsUnitTypeEntity) d.GetIndoorCoolingWetOperationalTemperature(outdoorDB)).
                Match(Function(value As Double) CType(value.ToDecimal, Double),
                      Function() Me.Indoor.CoolingWet.Maximum)
        End Function

        ''' <summary>
        ''' One cache per range kind, keyed by model type. Entries are added on the first request
        ''' and never removed, so later edits to Indoor or ModelTypes are not seen for model types
        ''' already queried.
        ''' </summary>
        Private ReadOnly _indoorCoolingDryCache As New Dictionary(Of ModelTypes, UpdownRange(Of Double))
        Private ReadOnly _indoorCoolingWetCache As New Dictionary(Of ModelTypes, UpdownRange(Of Double))
        Private ReadOnly _indoorHeatingWetCache As New Dictionary(Of ModelTypes, UpdownRange(Of Double))

        Public Function GetAllIndoorModelCoolingDryRange() As UpdownRange(Of Double)
            ' Passes Nothing as the model type, so the all-model range is cached and merged
            ' through the same path as a per-model request.
            Return Me.GetIndoorCoolingDryRange(Nothing)
        End Function

        Public Function GetAllIndoorModelCoolingWetRange() As UpdownRange(Of Double)
            Return Me.GetIndoorCoolingWetRange(Nothing)
        End Function

        Public Function GetAllIndoorModelHeatingWetRange() As UpdownRange(Of Double)
            Return Me.GetIndoorHeatingWetRange(Nothing)
        End Function

        Public Function GetIndoorCoolingDryRange(modelType As ModelTypes) As UpdownRange(Of Double)
            Dim cached As UpdownRange(Of Double) = Nothing
            ' Checking TryGetValue first means MergeIndoorRange runs at most once per model type.
            ' The later Add cannot meet a duplicate key, because the key was just found absent.
            If Me._indoorCoolingDryCache.TryGetValue(modelType, cached) Then
                Return cached
            Else
                cached = MergeIndoorRange(modelType,
                                          Function(source As DefaultsIndoorEntity) source.CoolingDry,
                                          Function(model As DefaultsModelTypeEntity) If(model Is Nothing, Nothing, model.CoolingDry))
                Me._indoorCoolingDryCache.Add(modelType, cached)
                Return cached
            End If
        End Function

        Public Function GetIndoorCoolingWetRange(modelType As ModelTypes) As UpdownRange(Of Double)
            Dim cached As UpdownRange(Of Double) = Nothing
            If Me._indoorCoolingWetCache.TryGetValue(modelType, cached) Then
                Return cached
            Else
                cached = MergeIndoorRange(modelType,
                                          Function(source As DefaultsIndoorEntity) source.CoolingWet,
                                          Function(model As DefaultsModelTypeEntity) If(model Is Nothing, Nothing, model.CoolingWet))
                Me._indoorCoolingWetCache.Add(modelType, cached)
                Return cached
            End If
        End Function

        Public Function GetIndoorHeatingWetRange(modelType As ModelTypes) As UpdownRange(Of Double)
            Dim cached As UpdownRange(Of Double) = Nothing
            If Me._indoorHeatingWetCache.TryGetValue(modelType, cached) Then
                Return cached
            Else
                cached = MergeIndoorRange(modelType,
                                          Function(source As DefaultsIndoorEntity) source.HeatingWet,
                                          Function(model As DefaultsModelTypeEntity) If(model Is Nothing, Nothing, model.HeatingWet))
                Me._indoorHeatingWetCache.Add(modelType, cached)
                Return cached
            End If
        End Function

        Private Function MergeIndoorRange(modelType As ModelTypes,
                                          sourceSelector As Func(Of DefaultsIndoorEntity, UpdownRange(Of Double)),
                                          modelSelector As Func(Of DefaultsModelTypeEntity, NullableUpdownRange(Of Double))
                                          ) As UpdownRange(Of Double)
            ' _modelTypes is the backing field of the ModelTypes auto-property, since Visual Basic
            ' names are case-insensitive. If a model-type entry exists, the general indoor range
            ' is merged with that entry's nullable range; if not, the general range is returned
            ' unmerged.
            Return Me._modelTypes.GetDefault(modelType).
                Match(Function(m As DefaultsModelTypeEntity) sourceSelector(Me.Indoor).Merge(modelSelector(m)),
                      Function() sourceSelector(Me.Indoor))
        End Function
    End Class
End Namespace
