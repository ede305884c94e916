' Builds the item list for a BMS or network selection list. Placeholder entries from the caller's
' list come first, then one entry per matching system model from the equipment catalog. Which
' models match depends on the resource type and on the type currently chosen in the central
' controller setting, so a discontinued model is offered only when it is that chosen type.
' Matching models are sorted with current ones ahead of discontinued ones, then by system type,
' server type and group number. They are then reduced to one per such key, and each is turned into
' a labelled item.
Imports VALRIVIA.Framework
Imports Midarel.St.Extensions

Public Class BmsResourceItemCreator
    Private _settings As Midarel.Entity.Settings
    Private _equipment As Midarel.Entity.EquipmentEntity

    Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
        _settings = settings
        _equipment = equipment
    End Sub

    Public Function Create(resourceType As BmsResourceType, source As List(Of Globalization.Localizer.ResourceItem), Optional powerDistribution As Boolean = False) As List(Of Globalization.Localizer.ResourceItem)
        Dim result As New List(Of Globalization.Localizer.ResourceItem)()
        ' Only source items whose value is -1 or BmsType.Empty are kept. Each is copied with its
        ' value set to BmsType.Empty, so every placeholder carries the same value; all other
        ' source items are dropped.
        source.Where(Function(r) r.Value.Equals(-1) OrElse r.Value.Equals(BmsType.Empty)). _
            Select(Function(r) New Globalization.Localizer.ResourceItem() With { _
        .Content = r.Content, _
        .Value = BmsType.Empty}).AddTo(result)

        ' The selected type is resolved once per call. An unsupported resource type throws
        ' ArgumentException here, after the placeholders are already in result.
        Dim selectedBmsType As BmsType = GetBmsType(resourceType)
        _equipment.System.Where(Function(model) IsSelectable(model, resourceType, selectedBmsType)). _
            OrderBy(Function(model) model.IsDiscontinued). _
            ThenBy(Function(model) model.SystemType). _
            ThenBy(Function(model) model.ServerType). _
            ThenBy(Function(model) model.GroupNo). _
            Distinct(New SystemModelEqualityComparer()). _
            Select(Function(model) CreateResourceItem(model, powerDistribution)).AddTo(result)

        Return result
    End Function

    ''' <summary>
    ''' A model passes when three things hold: its system type suits the resource type; it is either
    ''' still current or equal to the selected type; and its device type equals the device type its
    ''' BmsType maps to. For example, a discontinued model whose type is the selected one, with a
    ''' matching device type, still passes.
    ''' </summary>
    Private Function IsSelectable(model As Midarel.Entity.SystemModel, resourceType As BmsResourceType, selectedBmsType As BmsType) As Boolean
        If IsSelectableSystemType(model.SystemType, resourceType) Then
            If (model.IsDiscontinued = False) OrElse (model.GetBmsType.Equals(selectedBmsType)) Then
                If model.DeviceType = model.GetBmsType().GetCorrespondingDeviceType() Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Private Function IsSelectableSystemType(targetType As SystemTypes, resourceType As BmsResourceType) As Boolean
        Select Case resourceType
            Case BmsResourceType.Bms
                Return targetType.IsSelectableAsBms()

            Case BmsResourceType.Network
                Return targetType.IsSelectableAsNetwork()

            Case BmsResourceType.Combinable
                Return targetType.IsCombinableNetwork()

            Case Else
                Throw New ArgumentException("対応しないリソース種別 {0} が指定されました。", "resourceType")
        End Select
    End Function

    Private Function CreateResourceItem(model As Midarel.Entity.SystemModel, powerDistribution As Boolean) As Globalization.Localizer.ResourceItem
        Return New Globalization.Localizer.ResourceItem() With { _
            .Content = String.Format("{0} ({1})", GetSystemName(model), GetSystemModelNameItemMatched(model.GetBmsType(), powerDistribution)), _
            .Value = model.GetBmsType()}
    End Function

    ''' <summary>
    ''' System types 30 to 33 all get the label BACnet, 40 gets LonWorks and 50 gets MODBUS; any
    ''' other type uses the model's own Name.
    ''' </summary>
    Private Function GetSystemName(model As Midarel.Entity.SystemModel) As String
        Select Case model.SystemType
            Case 30, 31, 32, 33
                Return "BACnet"

            Case 40
                Return "LonWorks"

            Case 50
                Return "MODBUS"

            Case Else
                Return model.Name
        End Select
    End Function

    Private Function GetSystemModelNameItemMatched(bmsType As BmsType, powerDistribution As Boolean) As String
        Dim deviceType As DeviceType = bmsType.GetCorrespondingDeviceType()

        ' A new combinator is built for every listed model, all reading the same settings and
        ' equipment.
        Dim combinator As New Midarel.St.Selector.SystemModelCombinator(_settings, _equipment)
        Return combinator.CombinatedName(bmsType, deviceType, powerDistribution)
    End Function

    Private Function GetBmsType(resourceType As BmsResourceType) As BmsType
        Dim central As Midarel.Entity.CentralControllerEntity = _settings.CentralControllerSetting

        Select Case resourceType
            Case BmsResourceType.Bms
                Return central.GetBmsType()

            ' Network and Combinable lists both compare against the central controller's network
            ' type.
            Case BmsResourceType.Network, BmsResourceType.Combinable
                Return central.GetNetworkType()

            Case Else
                Throw New ArgumentException("対応しないリソース種別 {0} が指定されました。", "resourceType")
        End Select
    End Function

    Private Class SystemModelEqualityComparer
        Implements IEqualityComparer(Of Midarel.Entity.SystemModel)

        Public Overloads Function Equals(x As Midarel.Entity.SystemModel, y As Midarel.Entity.SystemModel) As Boolean Implements IEqualityComparer(Of Midarel.Entity.SystemModel).Equals
            ' Uses the same three keys as the sort, so models that differ only in other fields
            ' collapse into one entry. The XOR hash is built from just these fields and so agrees
            ' with Equals.
            Return x.SystemType = y.SystemType AndAlso x.ServerType = y.ServerType AndAlso x.GroupNo = y.GroupNo
        End Function

        Public Overloads Function GetHashCode(obj As Midarel.Entity.SystemModel) As Integer Implements IEqualityComparer(Of Midarel.Entity.SystemModel).GetHashCode
            Return obj.SystemType.GetHashCode() Xor obj.ServerType.GetHashCode() Xor obj.GroupNo.GetHashCode()
        End Function
    End Class
End Class
