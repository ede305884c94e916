Imports VALRIVIA.Framework

''' <summary>
''' 設計条件 (室内・室外の条件、高度、負荷率など) です。値が等しければ Equals は True を返します。
''' </summary>
Public Class ConditionEntity
    Inherits AbstractEntity

    Public Property Indoor As New IndoorConditionEntity
    Public Property Outdoor As New OutdoorConditionEntity
    Public Property Altitude As New AltitudeEntity
    ''' <summary>ビル用マルチの個別空調負荷率を使う</summary>
    Public Property UseBuildingDiversity As Boolean
    ''' <summary>負荷率 (%)</summary>
    Public Property BuildingDiversityRate As Double = 1
    ''' <summary>室外機能力を負荷で選定する</summary>
    Public Property UseLoadSharing As Boolean
    ''' <summary>能力を超える選定を許可する</summary>
    Public Property PermitOverCapacitySelection As Boolean
    Public Property UseHighCapacityMode As Boolean

    Public Shadows Function Clone() As ConditionEntity
        Dim result As ConditionEntity = DirectCast(Me.ShallowClone(), ConditionEntity)
        result.Indoor = Me.Indoor.Clone()
        result.Outdoor = DirectCast(Me.Outdoor.Clone(), OutdoorConditionEntity)
        result.Altitude = DirectCast(Me.Altitude.Clone(), AltitudeEntity)
        Return result
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As ConditionEntity = TryCast(obj, ConditionEntity)
        If other Is Nothing Then Return False
        Return Me.Indoor.Equals(other.Indoor) AndAlso Me.Outdoor.Equals(other.Outdoor) AndAlso Me.Altitude.Equals(other.Altitude) AndAlso _
               Me.UseBuildingDiversity = other.UseBuildingDiversity AndAlso Me.BuildingDiversityRate = other.BuildingDiversityRate AndAlso _
               Me.UseLoadSharing = other.UseLoadSharing AndAlso Me.PermitOverCapacitySelection = other.PermitOverCapacitySelection AndAlso _
               Me.UseHighCapacityMode = other.UseHighCapacityMode
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Indoor.GetHashCode() Xor Me.Outdoor.GetHashCode() Xor Me.BuildingDiversityRate.GetHashCode()
    End Function

End Class
