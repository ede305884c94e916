' Describes a control object by its object kind and type, event settings, and four nested objects
' for events, current event state, status flags and limits. Each new instance creates its own
' nested objects, and Clone calls Clone on each of them instead of sharing references. CompareTo
' orders by Objects alone. Equals and GetHashCode combine every property and rely on the nested
' types' own Equals and GetHashCode.
Imports System.Xml.Serialization
Imports System.ComponentModel

#Region "Class ControlObjectEntity 控制对象实体类"
Public Class ControlObjectEntity : Implements ICloneable, IComparable, IComparable(Of ControlObjectEntity), IEquatable(Of ControlObjectEntity)

    ' ;2:BI,3:BO,0:AI,1:AO,4:AV,5:BV
    <XmlAttribute> _
    Public Property Objects As ControlObjects = ControlObjects.Maneuvering
    ''' <summary>
    ''' Serialized as an XML attribute named Type, while Objects keeps its property name.
    ''' </summary>
    <XmlAttribute("Type")> _
    Public Property ObjectType As ControlObjectTypes = ControlObjectTypes.None
    'COV事件
    Public Property Events As ControlObjectEventEntity = New ControlObjectEventEntity
    '事件判定时间
    <DefaultValue(0)> _
    Public Property EventJudgeTime As Integer = 0
    'COV On/Off
    <DefaultValue(0)> _
    Public Property CovOnOff As Permissions = Permissions.NotAllowed
    '当前事件
    Public Property EventState As ControlObjectEventEntity = New ControlObjectEventEntity
    '状态标记
    Public Property StatusFlags As ControlObjectStatusEntity = New ControlObjectStatusEntity
    '限制范围
    Public Property LimitEnable As ControlObjectLimitEntity = New ControlObjectLimitEntity
    '事件优先级
    <DefaultValue(0)> _
    Public Property EventPriority As Integer = 0

#Region "ICloneable Members"

    Public Shadows Function Clone() As ControlObjectEntity
        Return DirectCast(CloneableClone(), ControlObjectEntity)
    End Function

    Protected Function CloneableClone() As Object
        ' The enums and Integers are copied directly; only the four nested objects go through
        ' their Clone.
        Return New ControlObjectEntity With { _
              .Objects = Objects, _
              .ObjectType = ObjectType, _
              .Events = Events.Clone(), _
              .EventJudgeTime = EventJudgeTime, _
              .CovOnOff = CovOnOff, _
              .EventState = EventState.Clone(), _
              .StatusFlags = StatusFlags.Clone(), _
              .LimitEnable = LimitEnable.Clone(), _
              .EventPriority = EventPriority _
             }
    End Function

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return CloneableClone()
    End Function

#End Region

#Region " IComparable Members "

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' Nothing or an object of another type becomes Nothing here and makes the typed overload
        ' throw ArgumentNullException.
        Return Me.CompareTo(TryCast(obj, ControlObjectEntity))
    End Function

    Public Function CompareTo(other As ControlObjectEntity) As Integer Implements IComparable(Of ControlObjectEntity).CompareTo
        If other Is Nothing Then Throw New ArgumentNullException("other")
        ' Enum.CompareTo orders by the underlying value of ControlObjects, so two entities with
        ' the same Objects compare as 0 whatever their other properties.
        Return CType(Me.Objects, IComparable).CompareTo(other.Objects)
    End Function

#End Region

#Region " IEquatable Members "

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Equals(TryCast(obj, ControlObjectEntity))
    End Function

    Public Overloads Function Equals(other As ControlObjectEntity) As Boolean Implements IEquatable(Of ControlObjectEntity).Equals
        ' The nested objects are compared with their own Equals, so the result depends on how
        ' those types define equality.
        Return If(other Is Nothing, False, _
                Me.Objects.Equals(other.Objects) AndAlso _
                Me.ObjectType.Equals(other.ObjectType) AndAlso _
                Me.Events.Equals(other.Events) AndAlso _
                Me.EventJudgeTime.Equals(other.EventJudgeTime) AndAlso _
                Me.CovOnOff.Equals(other.CovOnOff) AndAlso _
                Me.EventState.Equals(other.EventState) AndAlso _
                Me.StatusFlags.Equals(other.StatusFlags) AndAlso _
                Me.LimitEnable.Equals(other.LimitEnable) AndAlso _
                Me.EventPriority.Equals(other.EventPriority))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal entities hash alike only while each nested type's GetHashCode agrees with its
        ' Equals; enum and Integer hashes are XORed in by value.
        Return Me.Objects.GetHashCode Xor _
                Me.ObjectType.GetHashCode Xor _
                Me.Events.GetHashCode Xor _
                Me.EventJudgeTime.GetHashCode Xor _
                Me.CovOnOff.GetHashCode Xor _
                Me.EventState.GetHashCode Xor _
                Me.StatusFlags.GetHashCode Xor _
                Me.LimitEnable.GetHashCode Xor _
                Me.EventPriority.GetHashCode
    End Function

#End Region

End Class
#End Region
