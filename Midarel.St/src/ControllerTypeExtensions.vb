''' <summary>
''' Returns a fixed three-item sequence of controller types: Compliant, Central and OnOff, in that
''' order.
''' </summary>
Public Module ControllerTypeExtensions

    Public Function DirectSelectableTypes() As IEnumerable(Of ControllerType)
        Return {ControllerType.Compliant, ControllerType.Central, ControllerType.OnOff}
    End Function

End Module
