Imports VALRIVIA.Framework

''' <summary>
''' 室内機の設計条件です。未設定 (Nothing) の値は既定値で補われます。
''' </summary>
Public Class IndoorConditionEntity
    Inherits AbstractEntity

    ''' <summary>冷房乾球温度</summary>
    Public Property CoolingDry As Double?
    ''' <summary>冷房湿球温度</summary>
    Public Property CoolingWet As Double?
    ''' <summary>暖房湿球温度</summary>
    Public Property HeatingWet As Double?
    ''' <summary>室内湿度 (%)</summary>
    Public Property RoomHumidity As Double?
    ''' <summary>風速 (FanSpeeds の値)</summary>
    Public Property FanSpeed As Integer?
    ''' <summary>
    ''' Starts as a new instance so that Clone and Equals can call its methods. Unlike the Nullable
    ''' settings above, this member is an object whose six factors carry their own unset state.
    ''' </summary>
    Public Property FanSpeedFactor As New FanSpeedFactor
    ''' <summary>馬力を自動判断する</summary>
    Public Property CapacityAuto As Boolean?
    ''' <summary>既定のリモコンNo</summary>
    Public Property RemoteController As Integer?

    Public Shadows Function Clone() As IndoorConditionEntity
        ' ShallowClone gives the top-level copy. FanSpeedFactor is then replaced with the result
        ' of FanSpeedFactor.Clone, instead of keeping whatever reference ShallowClone left.
        Dim result As IndoorConditionEntity = DirectCast(Me.ShallowClone(), IndoorConditionEntity)
        result.FanSpeedFactor = DirectCast(Me.FanSpeedFactor.Clone(), FanSpeedFactor)
        Return result
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As IndoorConditionEntity = TryCast(obj, IndoorConditionEntity)
        If other Is Nothing Then Return False
        ' Compares each Nullable field with Nullable.Equals, so two unset values match. It then
        ' compares the factors by value through FanSpeedFactor.Equals, not by reference.
        Return Nullable.Equals(Me.CoolingDry, other.CoolingDry) AndAlso Nullable.Equals(Me.CoolingWet, other.CoolingWet) AndAlso _
               Nullable.Equals(Me.HeatingWet, other.HeatingWet) AndAlso Nullable.Equals(Me.RoomHumidity, other.RoomHumidity) AndAlso _
               Nullable.Equals(Me.FanSpeed, other.FanSpeed) AndAlso Nullable.Equals(Me.CapacityAuto, other.CapacityAuto) AndAlso _
               Nullable.Equals(Me.RemoteController, other.RemoteController) AndAlso Me.FanSpeedFactor.Equals(other.FanSpeedFactor)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Uses only two of the fields that Equals checks, which keeps equal conditions on equal
        ' hashes.
        Return Me.CoolingDry.GetHashCode() Xor Me.HeatingWet.GetHashCode()
    End Function

End Class
