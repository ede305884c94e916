' Describes one control link signal: its numbering, a device address and port, the object it
' points at and its signal logic, and marks these for XmlSerializer. Clone copies every field into
' a new instance. CompareTo orders by No alone. Equals and GetHashCode both cover all twelve
' fields, so equal entities hash alike.
Imports System.Xml.Serialization
Imports System.ComponentModel

#Region "Class ControlLinkEntity 控制联动实体类"
Public Class ControlLinkEntity : Implements ICloneable, IComparable, IComparable(Of ControlLinkEntity), IEquatable(Of ControlLinkEntity)
    '序号
    Private _No As Integer = 0
    ' 服务器序号
    Private _ServerNo As Integer = 0
    '基本信息
    ' 信号号
    Private _SignalNo As Integer = 0
    '设备号
    Private _DeviceObjectNo As Integer = 0
    ' 设备IP地址
    Private _IPAddress As String = String.Empty
    ' 设备端口号
    Private _PortNo As Integer = 47808
    ' IO功能
    Private _IOFunction As IOFunctions = IOFunctions.None
    Private _ObjectType As ControlObjectTypes = ControlObjectTypes.BI
    '對像號
    Private _ObjectNo As Integer = 0
    'ON/OFF逻辑
    Private _SignalLogic As SignalLogics = SignalLogics.Negative
    '信号名称
    Private _SignalName As String = String.Empty
    '一般信号
    Private _GeneralSignal As SignalLogics = SignalLogics.Negative

    Public Sub New()
        MyBase.New()
    End Sub

#Region "属性"
    '序号
    <XmlAttribute> _
    Public Property No As Integer
        Get
            ' No is the only sort key used by CompareTo, so changing it on an item already in a
            ' sorted collection leaves that collection out of order.
            Return _No
        End Get
        Set(ByVal value As Integer)
            _No = value
        End Set
    End Property
    ' 服务器序号
    <XmlAttribute> _
    Public Property ServerNo As Integer
        Get
            Return _ServerNo
        End Get
        Set(ByVal value As Integer)
            _ServerNo = value
        End Set
    End Property
    ' 信号号
    <XmlAttribute> _
    Public Property SignalNo As Integer
        Get
            Return _SignalNo
        End Get
        Set(ByVal value As Integer)
            _SignalNo = value
        End Set
    End Property
    '设备号
    <DefaultValue(0)> _
    Public Property DeviceObjectNo As Integer
        Get
            ' DefaultValue(0) makes XmlSerializer omit DeviceObjectNo while it is 0, and reading
            ' such XML leaves the field at its initial 0.
            Return _DeviceObjectNo
        End Get
        Set(ByVal value As Integer)
            _DeviceObjectNo = value
        End Set
    End Property
    ' 设备IP地址
    <DefaultValue("....")> _
    Public Property IPAddress As String
        Get
            Return _IPAddress
        End Get
        Set(ByVal value As String)
            _IPAddress = value
        End Set
    End Property
    ' 设备端口号
    Public Property PortNo As Integer
        Get
            ' PortNo carries no DefaultValue, so XmlSerializer always writes it, with the initial
            ' 47808 when it was never set.
            Return _PortNo
        End Get
        Set(ByVal value As Integer)
            _PortNo = value
        End Set
    End Property

    ' IO功能
    <DefaultValue(0)> _
    Public Property IOFunction As IOFunctions
        Get
            Return _IOFunction
        End Get
        Set(ByVal value As IOFunctions)
            _IOFunction = value
        End Set
    End Property
    ';2:BI,3:BO,0:AI,1:AO
    Public Property ObjectType As ControlObjectTypes
        Get
            Return _ObjectType
        End Get
        Set(ByVal value As ControlObjectTypes)
            _ObjectType = value
        End Set
    End Property

    '對像號
    <DefaultValue(0)> _
    Public Property ObjectNo As Integer
        Get
            Return _ObjectNo
        End Get
        Set(ByVal value As Integer)
            _ObjectNo = value
        End Set
    End Property
    'ON/OFF逻辑
    Public Property SignalLogic As SignalLogics
        Get
            Return _SignalLogic
        End Get
        Set(ByVal value As SignalLogics)
            _SignalLogic = value
        End Set
    End Property
    '信号名称
    <DefaultValue("")> _
    Public Property SignalName As String
        Get
            ' DefaultValue("") matches the initial empty string, so an unnamed signal writes no
            ' SignalName element.
            Return _SignalName
        End Get
        Set(ByVal value As String)
            _SignalName = value
        End Set
    End Property
    '一般信号
    Public Property GeneralSignal As SignalLogics
        Get
            Return _GeneralSignal
        End Get
        Set(ByVal value As SignalLogics)
            _GeneralSignal = value
        End Set
    End Property


#End Region

#Region "ICloneable Members"

    ''' <summary>
    ''' Shadows gives a typed Clone that returns ControlLinkEntity directly; the interface path
    ''' through Clone1 reaches the same CloneableClone.
    ''' </summary>
    Public Shadows Function Clone() As ControlLinkEntity
        Return DirectCast(CloneableClone(), ControlLinkEntity)
    End Function

    Protected Function CloneableClone() As Object
        ' All twelve properties are copied into the new instance; the two strings end up as shared
        ' references, and because String is immutable, one copy cannot change the other through
        ' them.
        Return New ControlLinkEntity With { _
              .No = Me.No, _
              .ServerNo = Me.ServerNo, _
              .SignalNo = Me.SignalNo, _
              .DeviceObjectNo = Me.DeviceObjectNo, _
              .IPAddress = Me.IPAddress, _
              .PortNo = Me.PortNo, _
              .IOFunction = Me.IOFunction, _
              .ObjectType = Me.ObjectType, _
              .ObjectNo = Me.ObjectNo, _
              .SignalLogic = Me.SignalLogic, _
              .SignalName = Me.SignalName, _
              .GeneralSignal = Me.GeneralSignal _
             }
    End Function

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return CloneableClone()
    End Function

#End Region

#Region " IComparable Members "

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' An argument of another type becomes Nothing after TryCast, so the typed overload throws
        ' ArgumentNullException instead of returning an order.
        Return Me.CompareTo(TryCast(obj, ControlLinkEntity))
    End Function

    Public Function CompareTo(other As ControlLinkEntity) As Integer Implements IComparable(Of ControlLinkEntity).CompareTo
        ' 按序号排序
        If other Is Nothing Then Throw New ArgumentNullException("other")
        ' Only No is compared: No 2 against No 5 gives a negative result, and two entities with
        ' the same No compare as 0 even when Equals returns False.
        Return Me.No.CompareTo(other.No)
    End Function

#End Region

#Region " IEquatable Members "

    Public Overrides Function Equals(obj As Object) As Boolean
        ' TryCast turns Nothing or any other type into Nothing, which the typed overload maps to
        ' False.
        Return Equals(TryCast(obj, ControlLinkEntity))
    End Function

    Public Overloads Function Equals(other As ControlLinkEntity) As Boolean Implements IEquatable(Of ControlLinkEntity).Equals
        ' Strings are compared with String.Equals, which is ordinal and case-sensitive, so "Fan1"
        ' and "fan1" differ.
        Return If(other Is Nothing, False, _
              Me.No.Equals(other.No) AndAlso _
              Me.ServerNo.Equals(other.ServerNo) AndAlso _
              Me.SignalNo.Equals(other.SignalNo) AndAlso _
              Me.DeviceObjectNo.Equals(other.DeviceObjectNo) AndAlso _
              Me.IPAddress.Equals(other.IPAddress) AndAlso _
              Me.PortNo.Equals(other.PortNo) AndAlso _
              Me.IOFunction.Equals(other.IOFunction) AndAlso _
              Me.ObjectType.Equals(other.ObjectType) AndAlso _
              Me.ObjectNo.Equals(other.ObjectNo) AndAlso _
              Me.SignalLogic.Equals(other.SignalLogic) AndAlso _
              Me.SignalName.Equals(other.SignalName) AndAlso _
              Me.GeneralSignal.Equals(other.GeneralSignal))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' It uses the same twelve fields as Equals, so equal entities always get equal hashes.
        ' Integer hashes are the values themselves, so No = 3 and ServerNo = 3 cancel out as 3 Xor
        ' 3 = 0.
        Return Me.No.GetHashCode Xor _
                Me.ServerNo.GetHashCode Xor _
                Me.SignalNo.GetHashCode Xor _
                Me.DeviceObjectNo.GetHashCode Xor _
                Me.IPAddress.GetHashCode Xor _
                Me.PortNo.GetHashCode Xor _
                Me.IOFunction.GetHashCode Xor _
                Me.ObjectType.GetHashCode Xor _
                Me.ObjectNo.GetHashCode Xor _
                Me.SignalLogic.GetHashCode Xor _
                Me.SignalName.GetHashCode Xor _
                Me.GeneralSignal.GetHashCode
    End Function

#End Region

End Class
#End Region
