' Refrigerant site flags; PipeOnly and None are both zero, and Indoor Or Outdoor gives 3.
Namespace Entity
    <Flags()>
    Public Enum RefrigerantSites
        [PipeOnly] = 0
        None = PipeOnly
        Indoor = 1
        Outdoor = 2
    End Enum
End Namespace
