' Presents a placeholder "No Component" unit through the IUnit interface. Position, naming,
' pipe-length and drawing-link properties read and write straight through to the wrapped
' DummyEntity. Capacity name, image, horsepower, column offset and data type return fixed values.
' Pipe count is the derived behavior: it reads the outdoor setting selected by DrawOutdoorUnitNo
' and, for a flex unit, builds a map from the settings and equipment to check whether this dummy
' sits under an FS unit. HasLongPipe is kept on this object rather than in the wrapped entity.
Imports Midarel.St.Extensions

Namespace Entity
    Public Class DummyDetails
        Implements IUnit

        Private Const DummyUnitName As String = "No Component"
        Private Const DummyFileName As String = "dummy.bmp"

        ''' <summary>
        ''' Backs nearly every read-write property, so it must be set before any of them is used;
        ''' the constructor does not check it.
        ''' </summary>
        Private _baseSetting As Midarel.Entity.DummyEntity
        ''' <summary>
        ''' GetPipeCount and CanBecomeFirst use this to look up the outdoor setting. It is also
        ''' passed, together with _equipment, to build the map for the FS-unit check.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Property ActualPipeLength As Double Implements IUnit.ActualPipeLength
            Get
                Return Me._baseSetting.ActualPipeLength
            End Get
            Set(value As Double)
                Me._baseSetting.ActualPipeLength = value
            End Set
        End Property

        Public Property Branch As Integer Implements IUnit.Branch
            Get
                Return Me._baseSetting.Branch
            End Get
            Set(value As Integer)
                Me._baseSetting.Branch = value
            End Set
        End Property

        Public Property CapacityAuto As Boolean Implements IUnit.CapacityAuto
            Get
                Return Me._baseSetting.CapacityAuto
            End Get
            Set(value As Boolean)
                Me._baseSetting.CapacityAuto = value
            End Set
        End Property

        ''' <summary>
        ''' Every dummy reports the same capacity name, whatever CapacityNo holds.
        ''' </summary>
        Public ReadOnly Property CapacityName As String Implements IUnit.CapacityName
            Get
                Return DummyUnitName
            End Get
        End Property

        Public Property CapacityNo As Integer Implements IUnit.CapacityNo
            Get
                Return Me._baseSetting.CapacityNo
            End Get
            Set(value As Integer)
                Me._baseSetting.CapacityNo = value
            End Set
        End Property

        Public Property ChildIndex As Integer Implements IUnit.ChildIndex
            Get
                Return Me._baseSetting.ChildIndex
            End Get
            Set(value As Integer)
                Me._baseSetting.ChildIndex = value
            End Set
        End Property

        Public Property Column As Integer Implements IUnit.Column
            Get
                Return Me._baseSetting.Column
            End Get
            Set(value As Integer)
                Me._baseSetting.Column = value
            End Set
        End Property

        Public ReadOnly Property OffsetColumn As Integer Implements IUnit.OffsetColumn
            Get
                Return 0
            End Get
        End Property

        Public Property DrawKey As String Implements IUnit.DrawKey
            Get
                Return Me._baseSetting.DrawKey
            End Get
            Set(value As String)
                Me._baseSetting.DrawKey = value
            End Set
        End Property

        Public Property DrawOutdoorUnitNo As Integer Implements IUnit.DrawOutdoorUnitNo
            Get
                Return Me._baseSetting.DrawOutdoorUnitNo
            End Get
            Set(value As Integer)
                Me._baseSetting.DrawOutdoorUnitNo = value
            End Set
        End Property

        Public Property DrawParentKey As String Implements IUnit.DrawParentKey
            Get
                Return Me._baseSetting.DrawParentKey
            End Get
            Set(value As String)
                Me._baseSetting.DrawParentKey = value
            End Set
        End Property

        Public Property EquivalentPipeLength As Double Implements IUnit.EquivalentPipeLength
            Get
                Return Me._baseSetting.EquivalentPipeLength
            End Get
            Set(value As Double)
                Me._baseSetting.EquivalentPipeLength = value
            End Set
        End Property

        Public ReadOnly Property HorsePower As Double Implements IUnit.HorsePower
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The format argument is ignored, so every format yields the same file name.
        ''' </summary>
        Default Public ReadOnly Property ImageFile(format As ImageFormat) As String Implements IUnit.ImageFile
            Get
                Return DummyFileName
            End Get
        End Property

        Public Property Name As String Implements IUnit.Name
            Get
                Return Me._baseSetting.Name
            End Get
            Set(value As String)
                Me._baseSetting.Name = value
            End Set
        End Property

        Public Property No As Integer Implements IUnit.No
            Get
                Return Me._baseSetting.No
            End Get
            Set(value As Integer)
                Me._baseSetting.No = value
            End Set
        End Property

        Public Property Row As Integer Implements IUnit.Row
            Get
                Return Me._baseSetting.Row
            End Get
            Set(value As Integer)
                Me._baseSetting.Row = value
            End Set
        End Property

        Public ReadOnly Property UnitDataType As DataType Implements IUnit.UnitDataType
            Get
                Return DataType.Dummy
            End Get
        End Property

        ''' <summary>
        ''' Stores the three arguments as given, without checks. Settings and equipment are used
        ''' only by the pipe-count and first-unit lookups.
        ''' </summary>
        Public Sub New(baseSetting As Midarel.Entity.DummyEntity, settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            Me._baseSetting = baseSetting
            Me._settings = settings
            Me._equipment = equipment
        End Sub

        ''' <summary>
        ''' Example: if the outdoor setting for DrawOutdoorUnitNo is flex and no FS-unit parent is
        ''' found, the count is 3. A flex unit under an FS unit, a non-flex unit, or no outdoor
        ''' setting at all gives 2. AndAlso orders the checks so that the map lookup runs only for a
        ''' flex outdoor unit.
        ''' </summary>
        Public Function GetPipeCount() As Integer Implements IUnit.GetPipeCount
            Dim target = Me._settings.OutdoorSettings.GetOutdoorSetting(Me._baseSetting.DrawOutdoorUnitNo)
            If Not target Is Nothing AndAlso target.UnitType.IsFlex AndAlso Not Me.IsFollowerOfFSUnit Then
                Return 3
            Else
                Return 2
            End If
        End Function

        ''' <summary>
        ''' True exactly when GetPipeCount returns 3, so it follows the same flex and FS-unit rules.
        ''' </summary>
        Public Function HasDischargePipe() As Boolean Implements IUnit.HasDischargePipe
            Return Me.GetPipeCount = 3
        End Function

        Private Function IsFollowerOfFSUnit() As Boolean
            Return Not Me.GetConnectedParentFSUnit Is Nothing
        End Function

        Private Function GetConnectedParentFSUnit() As FSUnitDetails
            ' A new MapRepository is built from the current settings and equipment on every call.
            ' The answer therefore reflects the present state, and nothing is reused between
            ' calls.
            Dim map As New Controller.MapRepository(Me._settings, Me._equipment)
            ' Asks the map for a parent of this unit whose data type is FSUnit. CType passes
            ' Nothing through, and IsFollowerOfFSUnit reads that as having no such parent.
            Return CType(map.GetParentTypeEquality(Me, DataType.FSUnit), FSUnitDetails)
        End Function

        ''' <summary>
        ''' Kept here rather than in the wrapped entity, so it starts False for each new wrapper and
        ''' is not stored in the DummyEntity.
        ''' </summary>
        Private _HasLongPipe As Boolean
        Public Property HasLongPipe As Boolean Implements IUnit.HasLongPipe
            Get
                Return Me._HasLongPipe
            End Get
            Set(value As Boolean)
                Me._HasLongPipe = value
            End Set
        End Property

        Public ReadOnly Property CanBecomeFirst As Boolean Implements IUnit.CanBecomeFirst
            Get
                ' Follows the indoor selection mode of the outdoor setting numbered
                ' DrawOutdoorUnitNo: true when OnlyOneByOne is set there.
                Return Me._settings.OutdoorSettings.GetOutdoorSetting(Me.DrawOutdoorUnitNo).
                    IndoorSelectionMode.OnlyOneByOne
            End Get
        End Property
    End Class
End Namespace
