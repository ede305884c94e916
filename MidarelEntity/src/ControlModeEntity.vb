' Holds Boolean mode, air and ventilation flags plus a minimum and maximum temperature, marked for
' XmlSerializer. Three read-only Has properties derive summaries from those flags on each read and
' stay out of the XML. Clone, Equals and GetHashCode each cover the same 24 stored properties, so
' a clone equals its source and equal objects hash alike.
Imports System.Xml.Serialization
Imports System.ComponentModel

#Region "Class ControlModeEntity 控制模式设置实体"
Public Class ControlModeEntity : Implements ICloneable, IEquatable(Of ControlModeEntity)
    '启停设定
    <XmlAttribute("Heat"), DefaultValue(False)> _
    Public Property ModeHeat As Boolean = False
    ''' <summary>
    ''' These XmlAttribute names (Heat, Cool, Dry, Fan, Auto, MIN, MAX, Direction, Capacity) set the
    ''' stored XML. Renaming a property keeps existing XML readable, but changing one of these
    ''' strings does not.
    ''' </summary>
    <XmlAttribute("Cool"), DefaultValue(False)> _
    Public Property ModeCool As Boolean = False
    <XmlAttribute("Dry"), DefaultValue(False)> _
    Public Property ModeDry As Boolean = False
    <XmlAttribute("Fan"), DefaultValue(False)> _
    Public Property ModeFan As Boolean = False
    <XmlAttribute("Auto"), DefaultValue(False)> _
    Public Property ModeAuto As Boolean = False

    '设定温度
    <XmlAttribute("MIN"), DefaultValue(0)> _
    Public Property TemperatureMIN As Integer = 0
    ''' <summary>
    ''' DefaultValue(0) omits MIN and MAX while they are 0, so an unset range is absent from the XML
    ''' and reads back as 0.
    ''' </summary>
    <XmlAttribute("MAX"), DefaultValue(0)> _
    Public Property TemperatureMAX As Integer = 0

    '冷暖设定
    '导风板方向
    <XmlAttribute("Direction"), DefaultValue(False)> _
    Public Property AirDirection As Boolean = False
    '风量
    <XmlAttribute("Capacity"), DefaultValue(False)> _
    Public Property AirCapacity As Boolean = False
    ''' <summary>
    ''' The AirCapacity choices from here on have no XmlAttribute, so they are written as child
    ''' elements, and DefaultValue(False) means each is written only when True.
    ''' </summary>
    <DefaultValue(False)> _
    Public Property AirCapacityAuto As Boolean = False
    <DefaultValue(False)> _
    Public Property AirCapacityHH As Boolean = False
    <DefaultValue(False)> _
    Public Property AirCapacityH As Boolean = False
    <DefaultValue(False)> _
    Public Property AirCapacityL As Boolean = False
    <DefaultValue(False)> _
    Public Property AirCapacityHP As Boolean = False
    <DefaultValue(False)> _
    Public Property AirCapacityLP As Boolean = False

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Recomputed on every read from the six AirCapacity choices; AirCapacity and AirDirection take
    ''' no part in it. For example, with only AirCapacityLP True the result is True.
    ''' </summary>
    <XmlIgnore> _
    Public ReadOnly Property HasAirCapacity As Boolean
        Get
            Return AirCapacityAuto OrElse AirCapacityHH OrElse _
                   AirCapacityH OrElse AirCapacityL OrElse _
                   AirCapacityHP OrElse AirCapacityLP
        End Get
    End Property

    ''' <summary>
    ''' True when VentilationCapacityH, L or U is set; VentilationStatus does not count.
    ''' </summary>
    <XmlIgnore> _
    Public ReadOnly Property HasVentilationCapacity As Boolean
        Get
            Return VentilationCapacityH OrElse _
                   VentilationCapacityL OrElse _
                   VentilationCapacityU
        End Get
    End Property

    '新风模式(内部用)
    <XmlIgnore> _
    Public ReadOnly Property HasVentilationMode As Boolean
        Get
            ' With only VentilationMode24H True the result is True. With all five mode flags False
            ' it is False, whatever VentilationStatus and the capacity flags hold.
            Return VentilationModeNormal OrElse _
                   VentilationModeHeat OrElse _
                   VentilationModeAuto OrElse _
                   VentilationMode24H OrElse _
                   VentilationModeNight
        End Get
    End Property

    '风量
    <DefaultValue(False)> _
    Public Property VentilationStatus As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationCapacityH As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationCapacityL As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationCapacityU As Boolean = False
    '新风模式
    <DefaultValue(False)> _
    Public Property VentilationModeNormal As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationModeHeat As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationModeAuto As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationMode24H As Boolean = False
    <DefaultValue(False)> _
    Public Property VentilationModeNight As Boolean = False


#Region "ICloneable Members"

    ''' <summary>
    ''' The typed Clone shadows any inherited Clone, and callers through ICloneable reach the same
    ''' CloneableClone through Clone1.
    ''' </summary>
    Public Shadows Function Clone() As ControlModeEntity
        Return DirectCast(CloneableClone(), ControlModeEntity)
    End Function

    Protected Function CloneableClone() As Object
        ' Copies all 24 stored properties. The three Has properties need no copy because they are
        ' computed from these.
        Return New ControlModeEntity With { _
              .ModeHeat = ModeHeat, _
              .ModeCool = ModeCool, _
              .ModeDry = ModeDry, _
              .ModeFan = ModeFan, _
              .ModeAuto = ModeAuto, _
              .TemperatureMIN = TemperatureMIN, _
              .TemperatureMAX = TemperatureMAX, _
              .AirDirection = AirDirection, _
              .AirCapacity = AirCapacity, _
              .AirCapacityAuto = AirCapacityAuto, _
              .AirCapacityHH = AirCapacityHH, _
              .AirCapacityH = AirCapacityH, _
              .AirCapacityL = AirCapacityL, _
              .AirCapacityHP = AirCapacityHP, _
              .AirCapacityLP = AirCapacityLP, _
              .VentilationStatus = VentilationStatus, _
              .VentilationCapacityH = VentilationCapacityH, _
              .VentilationCapacityL = VentilationCapacityL, _
              .VentilationCapacityU = VentilationCapacityU, _
              .VentilationModeNormal = VentilationModeNormal, _
              .VentilationModeHeat = VentilationModeHeat, _
              .VentilationModeAuto = VentilationModeAuto, _
              .VentilationMode24H = VentilationMode24H, _
              .VentilationModeNight = VentilationModeNight _
             }
    End Function

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return CloneableClone()
    End Function

#End Region

#Region " IEquatable Members "

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Nothing or any non-ControlModeEntity becomes Nothing through TryCast and compares as
        ' False.
        Return Equals(TryCast(obj, ControlModeEntity))
    End Function

    Public Overloads Function Equals(other As ControlModeEntity) As Boolean Implements IEquatable(Of ControlModeEntity).Equals
        ' The derived Has properties are left out because they follow from the flags compared
        ' here. When a setting is added, keep this list, CloneableClone and GetHashCode in step.
        Return If(other Is Nothing, False, _
                  Me.ModeHeat.Equals(other.ModeHeat) AndAlso _
                  Me.ModeCool.Equals(other.ModeCool) AndAlso _
                  Me.ModeDry.Equals(other.ModeDry) AndAlso _
                  Me.ModeFan.Equals(other.ModeFan) AndAlso _
                  Me.ModeAuto.Equals(other.ModeAuto) AndAlso _
                  Me.TemperatureMIN.Equals(other.TemperatureMIN) AndAlso _
                  Me.TemperatureMAX.Equals(other.TemperatureMAX) AndAlso _
                  Me.AirDirection.Equals(other.AirDirection) AndAlso _
                  Me.AirCapacity.Equals(other.AirCapacity) AndAlso _
                  Me.AirCapacityAuto.Equals(other.AirCapacityAuto) AndAlso _
                  Me.AirCapacityHH.Equals(other.AirCapacityHH) AndAlso _
                  Me.AirCapacityH.Equals(other.AirCapacityH) AndAlso _
                  Me.AirCapacityL.Equals(other.AirCapacityL) AndAlso _
                  Me.AirCapacityHP.Equals(other.AirCapacityHP) AndAlso _
                  Me.AirCapacityLP.Equals(other.AirCapacityLP) AndAlso _
                  Me.VentilationStatus.Equals(other.VentilationStatus) AndAlso _
                  Me.VentilationCapacityH.Equals(other.VentilationCapacityH) AndAlso _
                  Me.VentilationCapacityL.Equals(other.VentilationCapacityL) AndAlso _
                  Me.VentilationCapacityU.Equals(other.VentilationCapacityU) AndAlso _
                  Me.VentilationModeNormal.Equals(other.VentilationModeNormal) AndAlso _
                  Me.VentilationModeHeat.Equals(other.VentilationModeHeat) AndAlso _
                  Me.VentilationModeAuto.Equals(other.VentilationModeAuto) AndAlso _
                  Me.VentilationMode24H.Equals(other.VentilationMode24H) AndAlso _
                  Me.VentilationModeNight.Equals(other.VentilationModeNight))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Boolean.GetHashCode gives 1 for True and 0 for False, so the Boolean part is the parity
        ' of the set flags: ModeHeat and ModeCool both True give 1 Xor 1 = 0, the same as both
        ' False. The two temperatures are mixed in by value.
        Return Me.ModeHeat.GetHashCode Xor _
                Me.ModeCool.GetHashCode Xor _
                Me.ModeDry.GetHashCode Xor _
                Me.ModeFan.GetHashCode Xor _
                Me.ModeAuto.GetHashCode Xor _
                Me.TemperatureMIN.GetHashCode Xor _
                Me.TemperatureMAX.GetHashCode Xor _
                Me.AirDirection.GetHashCode Xor _
                Me.AirCapacity.GetHashCode Xor _
                Me.AirCapacityAuto.GetHashCode Xor _
                Me.AirCapacityHH.GetHashCode Xor _
                Me.AirCapacityH.GetHashCode Xor _
                Me.AirCapacityL.GetHashCode Xor _
                Me.AirCapacityHP.GetHashCode Xor _
                Me.AirCapacityLP.GetHashCode Xor _
                Me.VentilationStatus.GetHashCode Xor _
                Me.VentilationCapacityH.GetHashCode Xor _
                Me.VentilationCapacityL.GetHashCode Xor _
                Me.VentilationCapacityU.GetHashCode Xor _
                Me.VentilationModeNormal.GetHashCode Xor _
                Me.VentilationModeHeat.GetHashCode Xor _
                Me.VentilationModeAuto.GetHashCode Xor _
                Me.VentilationMode24H.GetHashCode Xor _
                Me.VentilationModeNight.GetHashCode
    End Function

#End Region
End Class
#End Region
