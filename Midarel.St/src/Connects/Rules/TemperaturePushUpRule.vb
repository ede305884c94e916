' Checks a heating temperature against warning thresholds taken from default temperature data.
' PushUpInformation carries the threshold and message ID of a failing check. TemperaturePushUpRule
' runs the check for each distinct outdoor unit type and stops at the first failure, so later unit
' types go unreported.
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Namespace Connects.Rules
    ''' <summary>
    ''' 温度の繰り上げを表します.
    ''' </summary>
    Public Class PushUpInformation
        Implements IEquatable(Of PushUpInformation)

        Private ReadOnly _temperature As Decimal
        Private ReadOnly _messageID As MessageID

        Public ReadOnly Property Temperature As Decimal
            Get
                Return _temperature
            End Get
        End Property

        Public ReadOnly Property MessageID As MessageID
            Get
                Return _messageID
            End Get
        End Property
        Public Sub New(ByVal temperature As Decimal, ByVal messageID As MessageID)
            Me._temperature = temperature
            Me._messageID = messageID
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            ' Requires the exact runtime type, so a derived instance never equals a base one.
            If Not obj.GetType.Equals(Me.GetType()) Then
                Return False
            End If
            Return Equals(DirectCast(obj, PushUpInformation))
        End Function

        Public Overloads Function Equals(other As PushUpInformation) As Boolean Implements IEquatable(Of PushUpInformation).Equals
            If other Is Nothing Then
                Return False
            End If

            Return Me.Temperature.Equals(other.Temperature) AndAlso
                Me.MessageID.Equals(other.MessageID)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' The constant 31 is XORed into every hash, so it does not change which pairs collide.
            Return 31 Xor Me.Temperature.GetHashCode() Xor Me.MessageID.GetHashCode()
        End Function
    End Class
    ''' <summary>
    ''' 温度の繰り上げをテストする為のクラスです.
    ''' </summary>
    Public Class TemperaturePushUpRule
        ''' <summary>
        ''' 暖房の繰り上げの結果を生成します.
        ''' </summary>
        Public Function Result(ByVal heatingTemperature As Decimal, ByVal settings As Midarel.Entity.Settings) As Result(Of Unit, PushUpInformation)
            ' The condition is built once and shared by every unit-type check.
            Dim cond = TemperatureSourceCondition.Create(settings)
            ' Distinct avoids repeating the check for units of the same type. With no outdoor
            ' settings the loop is empty and the result passes.
            For Each unitType In settings.OutdoorSettings.Select(Function(o) o.UnitType).Distinct()
                Dim unitResult = Me.Result(heatingTemperature, cond, unitType)
                If unitResult.IsFail Then
                    Return unitResult
                End If
            Next
            Return Midarel.St.Result.Pass(Of Unit)()
        End Function

        ''' <summary>
        ''' 暖房の繰り上げの結果を生成します.
        ''' </summary>
        Public Function Result(ByVal heatingTemperature As Decimal, ByVal cond As TemperatureSourceCondition, ByVal unitType As UnitTypes) As Result(Of Unit, PushUpInformation)
            Dim manager = New TemperatureDefaultsManager()
            Dim temp As TemperatureDefaultsEntity = manager.GetDefault(cond)

            ' A unit-type heating warning, when present, replaces the general outdoor warning
            ' entirely, even when the temperature passes the unit-type warning.
            Dim unitDefault = temp.UnitTypes.GetDefault(unitType)
            Dim isOutdoorOverride = unitDefault IsNot Nothing AndAlso unitDefault.Heating.Warning IsNot Nothing
            If isOutdoorOverride Then
                ' The comparison is inclusive: with a warning of -5, a heating temperature of -5
                ' fails and -4.9 passes.
                If heatingTemperature <= unitDefault.Heating.Warning.Value Then
                    Return Midarel.St.Result.Fail(Of PushUpInformation)(New PushUpInformation(unitDefault.Heating.Warning.Value, MessageID.M309))
                End If
            End If
            If Not isOutdoorOverride Then
                If temp.Outdoor.Heating.Warning IsNot Nothing Then
                    If heatingTemperature <= temp.Outdoor.Heating.Warning.Value Then
                        ' This failure carries the general threshold with M304, which
                        ' distinguishes it from the unit-type failure M309.
                        Return Midarel.St.Result.Fail(Of PushUpInformation)(New PushUpInformation(temp.Outdoor.Heating.Warning.Value, MessageID.M304))
                    End If
                End If
            End If
            Return Midarel.St.Result.Pass(Of Unit)()
        End Function
    End Class
End Namespace
