' Chooses a small set of system models whose MaxConnection values together cover the count of
' indoor units on connected wiring systems. Candidates are filtered from the equipment's system
' list by BMS type, device type and, where allowed, the power-distribution flag. They are sorted
' by capacity, and then a greedy pass picks models until the count is covered.
Imports Midarel.St.Util
Imports Midarel.Entity

Namespace Selector
    Public Class SystemModelSelector
        Private _settings As Settings
        Private _equipment As EquipmentEntity

        Public Sub New(settings As Settings, equipment As EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        Public Function SelectMinimumConfiguration(bmsType As BmsType, device As DeviceType) As IList(Of SystemModel)
            Return SelectMinimumConfiguration(bmsType, device, _settings.CentralControllerSetting.PowerDistribution)
        End Function

        Public Function SelectMinimumConfiguration(bmsType As BmsType, device As DeviceType, powerDistribution As Boolean) As IList(Of SystemModel)
            Dim modelCollection As IList(Of SystemModel) = GetSystemModelCollection(bmsType, device, powerDistribution)

            ' ConfigureSystemModel needs at least one candidate, or model would stay Nothing.
            If modelCollection.Count = 0 Then
                Return modelCollection
            End If

            Return ConfigureSystemModel(modelCollection)
        End Function

        Private Function GetSystemModelCollection(bmsType As BmsType, deviceType As DeviceType, powerDistribution As Boolean) As IList(Of SystemModel)
            Dim modelCollection As New List(Of SystemModel)
            For Each systemModel As SystemModel In _equipment.System
                If systemModel.GetBmsType().Equals(bmsType) AndAlso systemModel.DeviceType = deviceType Then
                    ' The power-distribution flag filters only when the BMS type says it can
                    ' change; otherwise models of either setting qualify.
                    If (Not bmsType.IsChangablePowerDistribution()) OrElse systemModel.PowerDistribution = powerDistribution Then
                        modelCollection.Add(systemModel)
                    End If
                End If
            Next

            ' Ascending order lets ConfigureSystemModel take the first model large enough, which
            ' is the smallest such one.
            modelCollection.Sort(Function(left, right) left.MaxConnection.CompareTo(right.MaxConnection))

            Return modelCollection
        End Function

        Private Function ConfigureSystemModel(modelCollection As System.Collections.Generic.IEnumerable(Of SystemModel)) As IList(Of SystemModel)
            Dim connectableCount As Integer = _settings.GetCountOfIndoorConnectedWiringSystem()
            Dim modelCollectionToSelect As New SystemModelCollection()

            Dim model As SystemModel
            ' Each round takes the smallest model covering the remaining count, or the largest if
            ' none does. With capacities 16, 32 and 64 and 70 units, 64 leaves 6, and then 16 ends
            ' it. The body runs at least once, so a count of zero still gets one model.
            Do
                model = Nothing
                For Each systemModel As SystemModel In modelCollection
                    model = systemModel
                    If connectableCount <= systemModel.MaxConnection Then
                        Exit For
                    End If
                Next

                modelCollectionToSelect.Add(model)

                ' A zero-capacity model never lowers the count, so stopping here prevents an
                ' endless loop.
                If model.MaxConnection = 0 Then
                    Exit Do
                End If

                connectableCount -= model.MaxConnection
            Loop While 0 < connectableCount

            ' Picks come in non-increasing capacity, so they are re-sorted ascending.
            modelCollectionToSelect.Sort(Function(left, right) left.MaxConnection.CompareTo(right.MaxConnection))

            Return modelCollectionToSelect
        End Function
    End Class
End Namespace
