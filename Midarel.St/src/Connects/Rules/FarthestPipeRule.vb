' Checks that each outdoor system's longest actual pipe reaches the minimum farthest length from
' AllowableManager. That minimum depends on the unit type, the indoor selection mode, the heat
' value and the temperature unit. The outdoors are checked one after another, and the first
' failure is returned with the required length and temperature in a FarthestPipeInformation.
Imports System.Runtime.CompilerServices
Imports Midarel.St.Manager

Namespace Connects.Rules
    ''' <summary>
    ''' Carries the pair returned by AllowableManager on failure: Item1 becomes Length and Item2
    ''' becomes Temperature.
    ''' </summary>
    Public Structure FarthestPipeInformation

        Public ReadOnly Length As Double
        Public ReadOnly Temperature As Double

        Public Sub New(length As Double, temperature As Double)
            Me.Length = length
            Me.Temperature = temperature
        End Sub
    End Structure

    Public Class FarthestPipeRule

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
        End Sub

        Public Function Result(heatValue As Double) As Result(Of Unit, FarthestPipeInformation)
            ' The loop returns at the first failing outdoor, so later outdoors are never
            ' evaluated. With no outdoors the result is Pass.
            For Each outdoor In _settings.OutdoorSettings.Select(Function(o) New Midarel.St.Entity.OutdoorDetails(o, _settings, _equipment))
                Dim result_ = Me.Result(heatValue, outdoor)
                If result_.IsFail Then Return result_
            Next
            Return Midarel.St.Result.Pass()
        End Function

        Public Function Result(heatValue As Double, outdoor As Midarel.St.Entity.OutdoorDetails) As Result(Of Unit, FarthestPipeInformation)
            Dim manager As New AllowableManager
            ' If the manager defines no minimum for this outdoor, it passes.
            Return manager.GetMinFurtherstLengthActual(outdoor.UnitType, outdoor.IndoorSelectionMode, heatValue, _settings.OptionSetting.View.TemperatureUnit) _
                .Match(
                Function(min) As Result(Of Unit, FarthestPipeInformation)
                    Dim valueCalculater As New Midarel.St.Calculater.SystemValueCalculater(_settings, _equipment, outdoor)
                    ' Only a longest pipe strictly shorter than the minimum fails. For example, a
                    ' longest pipe of 20 against a minimum of 25 fails and reports 25, while a
                    ' longest pipe of exactly 25 passes.
                    If valueCalculater.GetMaxActualPipeLength.Value < min.Item1 Then
                        Return Midarel.St.Result.NewFail(Of Unit, FarthestPipeInformation)(New FarthestPipeInformation(min.Item1, min.Item2))
                    End If
                    Return Midarel.St.Result.Pass()
                End Function,
                Function() Midarel.St.Result.Pass()
                )
        End Function

    End Class
End Namespace
