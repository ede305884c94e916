' Formats localized temperature messages by taking a format string from the shared MessageManager
' and filling it with outdoor default limits for a source condition plus the unit mark. The
' manager must be registered first, either through LoadResource reading the localized Culture file
' or directly through RegisterResource; until then _messageManager is Nothing. The arguments are
' chosen per message ID.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.UI.Forms.Control

Public Class TemperatureStrings

    Private Shared _messageManager As MessageManager


    Public Shared Function GetSpecificString(messageId As MessageID, cond As TemperatureSourceCondition) As String
        ' Passes no temperature, so message IDs that use one get Nothing in those places, which
        ' String.Format renders as empty text.
        Return GetSpecificString(messageId, cond, Nothing)
    End Function

    Public Shared Function GetSpecificString(messageId As MessageID, cond As TemperatureSourceCondition, temperature As Nullable(Of Decimal)) As String
        Dim format As String = _messageManager.GetMessage(messageId)
        Dim args As Object() = GetFormatArgs(cond, temperature, messageId)
        Return String.Format(format, args)
    End Function

    Private Shared Function GetFormatArgs(cond As TemperatureSourceCondition, temperature As Nullable(Of Decimal), messageid As MessageID) As Object()
        ' Defaults are looked up for cond on every call, even for message IDs that take no
        ' arguments.
        Dim tempManager As New Manager.TemperatureDefaultsManager()
        Dim defaultTemp As Entity.DefaultsOutdoorEntity = tempManager.GetDefault(cond).Outdoor

        Select Case messageid
            Case MessageID.M301
                Return New Object() {defaultTemp.Cooling.Minimum, defaultTemp.Cooling.Maximum, PhysicalUnitStrings.GetMark(cond.Unit)}
            Case MessageID.M302
                Return New Object() {defaultTemp.Heating.Minimum, defaultTemp.Heating.Maximum, PhysicalUnitStrings.GetMark(cond.Unit)}
            Case MessageID.M303
                Return New Object() {defaultTemp.Cooling.Minimum, defaultTemp.Cooling.Maximum, defaultTemp.Heating.Minimum, defaultTemp.Heating.Maximum, PhysicalUnitStrings.GetMark(cond.Unit)}
            Case MessageID.M304
                ' For example, temperature 20 with a Heating.Step of 1 gives {20, 21, mark}; a
                ' Nothing temperature makes both values Nothing.
                Return New Object() {temperature, temperature + defaultTemp.Heating.Step, PhysicalUnitStrings.GetMark(cond.Unit)}
            Case MessageID.M309
                Return New Object() {temperature + defaultTemp.Heating.Step}
            ' Any other message takes no arguments.
            Case Else
                Return New Object() {}
        End Select
    End Function

#Region "メッセージの取得"

    Public Shared Sub LoadResource()
        Dim path As String = Util.LocalizeUtil.GetLocalizedPath("Culture")
        Dim resources As Globalization.Localizer.CultureEntity = Nothing
        ' A missing file, or a Nothing deserialization result, leaves the current manager in
        ' place.
        If IO.File.Exists(path) Then
            resources = New Serialization.XmlFileSerializer(Of Globalization.Localizer.CultureEntity)().Deserialize(String.Format(path))
        End If

        If Not resources Is Nothing Then
            RegisterResource(New MessageManager() With {.Resource = resources.MessageResource})
        End If
    End Sub

    ''' <summary> すべてのリソースからメッセージリソースを登録します。 </summary>
    Public Shared Sub RegisterResource(resource As MessageManager)
        _messageManager = resource
    End Sub


#End Region

End Class
