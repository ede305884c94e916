Namespace Manager.Interchanger
''' <summary>
''' Turns an ordered list of step names into a single nested chain of IInterchanger objects. The
''' public Create walks the names and hands each one, with the chain built so far, to the private
''' Create. The private Create picks the matching concrete type by string match and wraps the
''' previous chain inside it. The equipment and parameter values are forwarded only to the few types
''' that take them, and the factory keeps no state between calls.
''' </summary>
Public Class InterchangerFactory

    ''' <summary>
    ''' Builds one chain from the names in order, each new interchanger wrapping the one built
    ''' before it, so the last name ends up outermost. An empty sequence returns Nothing.
    ''' </summary>
    Public Function Create(identifiers As IEnumerable(Of String), equipment As Midarel.Entity.EquipmentEntity, parameter As Midarel.St.Entity.Parameter) As IInterchanger
        ' Nothing is the base of the first interchanger in the chain.
        Dim ret As IInterchanger = Nothing
        ' For Each over a Nothing sequence throws NullReferenceException, so callers must pass at
        ' least an empty sequence. Duplicate names are not filtered out, and each occurrence adds
        ' another wrapping layer.
        For Each identifier As String In identifiers
            ' Feeding ret back in as the base is what nests the chain. For example,
            ' {"SelectionRate", "Vendor"} gives a VendorInterchanger whose base is a
            ' SelectionRateInterchanger whose base is Nothing. If any name throws, the partly
            ' built chain is dropped and the exception propagates to the caller.
            ret = Me.Create(ret, identifier, equipment, parameter)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Maps one name to its interchanger around baseInterchanger. Only TemperatureRule,
    ''' FSUnitConnectingRule and CapacityAutoForDiscontinued receive the equipment, and only
    ''' OutdoorTemperature and Vendor receive the parameter.
    ''' </summary>
    Private Function Create(baseInterchanger As IInterchanger, identifier As String, equipment As Midarel.Entity.EquipmentEntity, parameter As Midarel.St.Entity.Parameter) As IInterchanger
        ' Names are compared to the literals as given, with no trimming, so a name with
        ' surrounding spaces falls through to Case Else.
        Select Case identifier
            Case "SelectionRate"
                ' For the first name in a chain, baseInterchanger is Nothing and is passed to the
                ' constructor unchanged, so handling a missing base rests with each constructed
                ' type.
                Return New SelectionRateInterchanger(baseInterchanger)
            Case "OutdoorTemperature"
                ' The parameter and equipment values are forwarded as received, and this factory
                ' does no Nothing check on either.
                Return New OutdoorTemperatureInterchanger(baseInterchanger, parameter)
            Case "OutdoorCapacity"
                Return New OutdoorCapacityInterchanger(baseInterchanger)
            Case "IndoorTemperature"
                Return New IndoorTemperatureInterchanger(baseInterchanger)
            Case "IndoorCapacity"
                Return New IndoorCapacityInterchanger(baseInterchanger)
            Case "CapacityUnit"
                Return New CapacityUnitInterchanger(baseInterchanger)
            Case "CeilingPanel"
                Return New CeilingPanelInterchanger(baseInterchanger)
            Case "BmsSystem"
                Return New BmsSystemInterchanger(baseInterchanger)
            Case "TemperatureUnit"
                Return New TemperatureUnitInterchanger(baseInterchanger)
            Case "FanSpeedFactor"
                Return New FanSpeedFactorInterchanger(baseInterchanger)
            Case "PrioritySet"
                Return New PrioritySetInterchanger(baseInterchanger)
            Case "TemperatureRule"
                Return New TemperatureRuleInterchanger(baseInterchanger, equipment)
            Case "FSUnitConnectingRule"
                Return New FSUnitConnectingRuleInterchanger(baseInterchanger, equipment)
            Case "UpdateCapacity"
                Return New UpdateCapacityInterchanger(baseInterchanger)
            Case "Pmv"
                Return New PmvInterchanger(baseInterchanger)
            Case "SupportedModel"
                Return New SupportedModelInterchanger(baseInterchanger)
            Case "EstimateCeilingPanel"
                Return New EstimateCeilingPanelInterchanger(baseInterchanger)
            Case "EstimateRefrigerantNo"
                Return New EstimateRefrigerantNoInterchanger(baseInterchanger)
            Case "Vendor"
                Return New VendorInterchanger(baseInterchanger, parameter)
            Case "EstimateIndoorDefaults"
                Return New EstimateIndoorDefaultsInterchanger(baseInterchanger)
            Case "ServerType"
                Return New ServerTypeInterchanger(baseInterchanger)
            Case "CentralController"
                Return New CentralControllerInterchanger(baseInterchanger)
            Case "ConnectSystem"
                Return New ConnectSystemInterchanger(baseInterchanger)
            Case "ShieldWireDrawing"
                Return New ShieldWireDrawingInterchanger(baseInterchanger)
            Case "OverlapColumnVisibility"
                Return New OverlapColumnVisibilityInterchanger(baseInterchanger)
            Case "OrphanUnit"
                Return New OrphanUnitInterchanger(baseInterchanger)
            Case "SystemSelection"
                Return New SystemSelectionInterchanger(baseInterchanger)
            Case "InitializeColumnVisibility"
                Return New InitializeColumnVisibilityInterchanger(baseInterchanger)
            Case "CapacityAutoForDiscontinued"
                Return New CapacityAutoForDiscontinuedInterchanger(baseInterchanger, equipment)
            Case "OptionalAccessory"
                Return New OptionalAccessoryInterchanger(baseInterchanger)
            Case "DrawOutdoorNotFoundUnit"
                Return New DrawOutdoorNotFoundUnitInterchanger(baseInterchanger)
            Case "IndoorFanSpeed"
                Return New IndoorFanSpeedInterchanger(baseInterchanger)
            Case "FSUnitBranch"
                Return New FSUnitBranchInterchanger(baseInterchanger)
            Case "FAIntakeTemperature"
                Return New FAIntakeTemperatureInterchanger(baseInterchanger)
            ' Any name not listed throws, so one misspelled identifier stops the whole chain from
            ' being built, not just that step.
            Case Else
                ' The message embeds the rejected identifier, and the second argument sets the
                ' exception's ParamName to "identifier".
                Throw New ArgumentException(String.Format("指定されたパラメータ {0} で生成される Interchanger がありません。", identifier), "identifier")
        End Select
    End Function

End Class
End Namespace
