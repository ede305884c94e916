' Extension methods over ControllerSettingCollection that decide which system types a controller
' collection may take, turn its SystemType into a SystemModel and BmsType, manage which controller
' settings are activated, and query wiring-system names and counts. GetBmsType depends on
' GetSystemInfo, which depends on the private selectability check, so a type outside that set
' yields Nothing all the way down. SetupFirstActivated clears every activation before choosing new
' ones, and the GetActivated methods read back the first activated item.
' GetSettingCountInWiringSystem feeds the per-wiring-system limit check in SettingsExtensions.
Option Strict On
Imports Midarel.Entity

Namespace Extensions

    Public Module ControllerSettingCollectionExtensions

        <System.Runtime.CompilerServices.Extension()> _
        Private Function IsSelectableControllerSystemType(ByVal collection As ControllerSettingCollection) As Boolean

            ' Same predicate as the query in GetSelectableControllerSystemTypes; a type added to
            ' only one of them would be offered for selection yet produce no SystemModel, or the
            ' reverse.
            Return collection.SystemType.IsTouchScreenSeries() OrElse _
                    collection.SystemType.IsBACnetSeries() OrElse _
                    collection.SystemType = SystemTypes.COM_CONVERTER

        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSelectableControllerSystemTypes(ByVal collection As ControllerSettingCollection) As SystemTypes()

            ' Filters every value EnumUtils.All yields and sorts by the enum's underlying value,
            ' so the result does not depend on the collection passed in.
            Dim result = From systemType As SystemTypes _
                         In EnumUtils.All(Of SystemTypes)() _
                         Where systemType.IsTouchScreenSeries() OrElse _
                                systemType.IsBACnetSeries() OrElse _
                                systemType = SystemTypes.COM_CONVERTER _
                         Order By systemType
            Return result.ToArray()

        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSystemInfo(ByVal collection As ControllerSettingCollection) As SystemModel

            ' Only touch-screen, BACnet and COM_CONVERTER types get a SystemModel; for any other
            ' SystemType callers receive Nothing and must check for it.
            If collection.IsSelectableControllerSystemType() Then
                Return SystemModel.CreateControllerSystem(collection.SystemType)
            Else
                Return Nothing
            End If

        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetBmsType(ByVal collection As ControllerSettingCollection) As BmsType

            Dim systemInfo = collection.GetSystemInfo()
            If systemInfo IsNot Nothing Then
                Return systemInfo.GetBmsType()
            Else
                Return Nothing
            End If

        End Function


        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSelectedOutdoorNos(ByVal collection As ControllerSettingCollection) As Integer()

            ' Distinct keeps the first occurrence of each number, so selections {3,1} and {1,5}
            ' give {3,1,5}.
            Dim outdoorNos As New List(Of Integer)()
            For Each controller As ControllerSetting In collection
                outdoorNos.AddRange(controller.SelectedOutdoorNos)
            Next
            Return outdoorNos.Distinct.ToArray()

        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub InactivateAll(ByVal collection As ControllerSettingCollection)

            For Each controller As ControllerSetting In collection
                controller.IsActivated = False
            Next

        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetupFirstActivated(ByVal collection As ControllerSettingCollection, ByVal systemType As SystemTypes)

            ' Clearing all activations first means that afterwards at most two items are
            ' activated: the default one and possibly one other.
            collection.InactivateAll()
            ' Indexing a VB query result yields Nothing when nothing matches, so the collection
            ' must hold at least one item with IsDefault for the next line to work.
            Dim firstActivated = (From item As ControllerSetting In collection _
                                  Where item.IsDefault)(0)
            firstActivated.IsActivated = True
            firstActivated.SystemType = systemType

            ' Order By is stable, so ties keep collection order, and the loop picks the
            ' non-default item with the smallest positive MaxConnections that accepts systemType.
            ' Example: MaxConnections 0, 4 and 2 are tried as 0 (skipped), 2, then 4.
            Dim temp = (From item As ControllerSetting In collection _
                        Order By item.MaxConnections)
            Dim otherControllers = (From item In temp _
                                    Where Not item.IsDefault).ToArray()
            For Each controller In otherControllers
                If controller.MaxConnections > 0 AndAlso controller.IsActivatable(systemType) Then
                    controller.IsActivated = True
                    controller.SystemType = systemType
                    Exit For
                End If
            Next

        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetActivatedSystemType(ByVal collection As ControllerSettingCollection) As SystemTypes

            ' Count and the index each enumerate the query; only the first activated item in
            ' collection order is used, and with none the enum's zero value is returned.
            Dim activated = From item As ControllerSetting In collection _
                            Where item.IsActivated
            If activated.Count > 0 Then
                Return activated(0).SystemType
            Else
                Return Nothing
            End If

        End Function


        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetActivatedSetting(ByVal collection As ControllerSettingCollection) As ControllerSetting

            ' First activated setting in collection order, or Nothing when none is activated, as
            ' after InactivateAll.
            Dim activated = From item As ControllerSetting In collection _
                            Where item.IsActivated
            If activated.Count > 0 Then
                Return activated(0)
            Else
                Return Nothing
            End If

        End Function


        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetWiringSystemNames(ByVal collection As ControllerSettingCollection) As String()

            ' List.Contains keeps each name once in first-seen order; an empty or Nothing
            ' WiringSystem is kept like any other name.
            Dim wiringSystemNames As New List(Of String)
            For Each outdoor As ControllerSetting In collection
                If Not wiringSystemNames.Contains(outdoor.WiringSystem) Then
                    wiringSystemNames.Add(outdoor.WiringSystem)
                End If
            Next
            Return wiringSystemNames.ToArray()

        End Function

        <System.Runtime.CompilerServices.Extension()> _
         Public Function GetUniqueWiringSystemName(ByVal collection As ControllerSettingCollection, ByVal sourceName As String) As String

            ' Returns sourceName unchanged when no item uses it; otherwise IncrementString is
            ' applied until the candidate matches no item's WiringSystem.
            Dim newWiringSystemName As String = sourceName
            Do While collection.Any(Function(o) o.WiringSystem = newWiringSystemName)
                newWiringSystemName = VALRIVIA.Framework.Util.StringUtils.IncrementString(newWiringSystemName)
            Loop
            Return newWiringSystemName

        End Function


        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSettingCountInWiringSystem(ByVal collection As ControllerSettingCollection, ByVal wiringSystemName As String) As Integer

            ' SettingsExtensions.IsBeyondConnectableCount sums this over three collections to
            ' compare with the connectable limit.
            Return (From outdoor As ControllerSetting In collection _
                    Where outdoor.WiringSystem = wiringSystemName).Count()

        End Function

    End Module

End Namespace
