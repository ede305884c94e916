Public Class AreaStrings

    ''' <summary>
    ''' Stays Nothing until LoadResource or RegisterResource runs, and GetSpecificString needs
    ''' it set.
    ''' </summary>
    Private Shared _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager

    Public Shared Function GetSpecificString(ByVal area As Area, ByVal messageId As MessageID) As String
        Dim msg As String = _messageManager.GetMessage(messageId)
        Dim args As Object() = GetFormatArgs(area, messageId)
        ' The placeholders in msg must follow the argument order that GetFormatArgs builds.
        Return String.Format(msg, args)
    End Function

    Private Shared Function GetFormatArgs(ByVal area As Area, ByVal messageid As MessageID) As Object()
        Dim manager As St.Manager.TemperatureDefaultsManager = New St.Manager.TemperatureDefaultsManager
        Dim outdoor As Midarel.St.Entity.DefaultsOutdoorEntity = manager.GetDefault(TemperatureSourceCondition.Create(area.Frequency, area.Customer, area.Vendor, area.Unit, False)).Outdoor
        Select Case messageid
            Case MessageID.M301
                ' Order is minimum, maximum, then unit mark. M303 lists cooling before
                ' heating.
                Return New Object() {outdoor.Cooling.Minimum, outdoor.Cooling.Maximum, PhysicalUnitStrings.GetMark(area.Unit)}
            Case MessageID.M302
                Return New Object() {outdoor.Heating.Minimum, outdoor.Heating.Maximum, PhysicalUnitStrings.GetMark(area.Unit)}
            Case MessageID.M303
                Return New Object() {outdoor.Cooling.Minimum, outdoor.Cooling.Maximum, outdoor.Heating.Minimum, outdoor.Heating.Maximum, PhysicalUnitStrings.GetMark(area.Unit)}
            Case MessageID.M304
                ' The second value is warning plus step. For example, warning 5 and step 2
                ' give 5 and 7.
                Return New Object() {outdoor.Heating.Warning, outdoor.Heating.Warning + outdoor.Heating.Step, PhysicalUnitStrings.GetMark(area.Unit)}
            Case Else
                Return Nothing
        End Select
    End Function

    Public Shared Sub LoadResource()
        Dim path As String = Util.LocalizeUtil.GetLocalizedPath("Culture")
        Dim ce As VALRIVIA.Framework.Globalization.Localizer.CultureEntity = Nothing
        ' A missing or unreadable file leaves the current message manager in place.
        If (IO.File.Exists(path)) Then
            Dim serializer As VALRIVIA.Framework.Serialization.XmlFileSerializer(Of VALRIVIA.Framework.Globalization.Localizer.CultureEntity) = New VALRIVIA.Framework.Serialization.XmlFileSerializer(Of VALRIVIA.Framework.Globalization.Localizer.CultureEntity)
            ce = serializer.Deserialize(String.Format(path))
        End If
        If (ce Is Nothing) Then
            Exit Sub
        End If
        Dim mm As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        mm.Resource = ce.MessageResource
        RegisterResource(mm)
    End Sub

    Public Shared Sub RegisterResource(ByVal resource As VALRIVIA.Framework.UI.Forms.Control.MessageManager)
        _messageManager = resource
    End Sub
End Class
