Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' ユニット種別ごとの室外温度の初期値と運転温度範囲です。
    ''' </summary>
    Public Class DefaultsUnitTypeEntity
        ''' <summary>
        ''' Treated as flags: GetDefault matches it with a bitwise And.
        ''' </summary>
        Public Property Type As UnitTypes
        Public Property Unit As TemperatureUnits
        Public Property Cooling As New NullableUpdownRange(Of Double)
        Public Property Heating As New NullableUpdownRange(Of Double)

        ''' <summary>運転温度範囲 (室内湿球と室外乾球の関係)</summary>
        <XmlArrayItem("Range", GetType(OperationalTemperatureRange))>
        Public ReadOnly Property OperationalTemperatures As New List(Of OperationalTemperatureRange)

        ''' <summary>室内湿球温度で運転できる室外冷房温度。最初に当てはまる範囲の値を返します。</summary>
        Public Function GetOutdoorCoolingOperationalTemperature(ByVal indoorWB As Double) As Maybe(Of Double)
            ' Ranges are tried in list order, so the first matching range wins where ranges
            ' overlap. An empty list gives None.
            For Each range As OperationalTemperatureRange In Me.OperationalTemperatures
                Dim value As Maybe(Of Double) = range.GetOutdoorCooling(indoorWB)
                If value.IsSome Then Return value
            Next
            Return Maybe.None
        End Function

        ''' <summary>室外乾球温度で運転できる室内冷房湿球温度。最初に当てはまる範囲の値を返します。</summary>
        Public Function GetIndoorCoolingWetOperationalTemperature(ByVal outdoorDB As Double) As Maybe(Of Double)
            ' Uses the same first-match order, and an empty list gives None.
            For Each range As OperationalTemperatureRange In Me.OperationalTemperatures
                Dim value As Maybe(Of Double) = range.GetIndoorCoolingWet(outdoorDB)
                If value.IsSome Then Return value
            Next
            Return Maybe.None
        End Function
    End Class

    Public Class DefaultsUnitTypeCollection
        Inherits List(Of DefaultsUnitTypeEntity)

        ''' <summary>種別のフラグをすべて含む最初の項目。なければ Nothing。</summary>
        Public Function GetDefault(ByVal type As UnitTypes) As DefaultsUnitTypeEntity
            ' An entry with flags A|B matches a query for A, but an entry with only A does not
            ' match a query for A|B. A query of 0 matches the first entry, because anything And 0
            ' equals 0.
            Return Me.FirstOrDefault(Function(d) (d.Type And type) = type)
        End Function
    End Class

    <XmlInclude(GetType(TemperatureDefaultsEntity))>
    Public Class TemperatureDefaultsCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of TemperatureDefaultsEntity)

        ''' <summary>
        ''' Takes the first match in collection order and, unlike GetDefault, throws instead of
        ''' returning Nothing when none matches.
        ''' </summary>
        Public Function GetTemperatureDefault(ByVal cond As TemperatureSourceCondition) As TemperatureDefaultsEntity
            For Each entity As TemperatureDefaultsEntity In Me
                If entity.IsMatch(cond) Then Return entity
            Next
            Throw New SettingNotFoundException(String.Format("Setting could not be found. Area:{0}", cond))
        End Function
    End Class

    ''' <summary>温度の単位を変換する式です (Before の値を After に換算します)。</summary>
    Public Class TemperatureDataConvertion
        Inherits AbstractEquation

        Public Property Before As TemperatureUnits
        Public Property After As TemperatureUnits

        ''' <summary>
        ''' Converts x from Before units into After units, so equal Before and After describe a
        ''' conversion between the same units.
        ''' </summary>
        Public Overrides Function GetValue(ByVal x As Double) As Double
            Return Converter.TemperatureConverter.ConvertValue(x, Me.Before, Me.After)
        End Function
    End Class
End Namespace
