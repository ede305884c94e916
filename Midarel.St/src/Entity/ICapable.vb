' Exposes read-only cooling, sensible and heating capacities, each paired with a GetRevise
' function that returns its revised figure.
Namespace Entity
    Public Interface ICapable
        ReadOnly Property CoolingCapacity As Double
        ReadOnly Property SensibleCapacity As Double
        ReadOnly Property HeatingCapacity As Double


        Function GetReviseCoolingCapacity() As Double
        Function GetReviseSensibleCapacity() As Double
        Function GetReviseHeatingCapacity() As Double
    End Interface
End Namespace
