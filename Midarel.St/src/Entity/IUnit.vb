' IUnitKind is a bare number and name pair, while IUnit adds capacity selection, horsepower,
' drawing keys, grid position, branch and pipe data. Most members are settable, but data type,
' capacity name, horsepower, column offset and CanBecomeFirst are read-only, so the implementer
' derives them.
Namespace Entity
    Public Interface IUnitKind

        Property No As Integer
        Property Name As String
    End Interface

    Public Interface IUnit
        Property No As Integer
        Property Name As String
        ReadOnly Property UnitDataType As DataType
        Property CapacityAuto As Boolean
        Property CapacityNo As Integer
        ReadOnly Property CapacityName As String
        ReadOnly Property HorsePower As Double
        Property DrawKey As String
        Property DrawParentKey As String
        Property Column As Integer
        Property Row As Integer
        ReadOnly Property OffsetColumn As Integer
        Property ChildIndex As Integer
        Property DrawOutdoorUnitNo As Integer
        Property Branch As Integer
        Property HasLongPipe As Boolean
        Property ActualPipeLength As Double
        Property EquivalentPipeLength As Double
        ''' <summary>
        ''' Default indexed property, so unit(format) yields the image file string for that
        ''' ImageFormat.
        ''' </summary>
        Default ReadOnly Property ImageFile(format As ImageFormat) As String
        Function GetPipeCount() As Integer
        Function HasDischargePipe() As Boolean
        ReadOnly Property CanBecomeFirst As Boolean
    End Interface
End Namespace
