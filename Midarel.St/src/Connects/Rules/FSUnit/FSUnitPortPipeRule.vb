' Checks the actual pipe length behind each port of the new-model FS units drawn on one outdoor
' unit. For each port it sums the pipe lengths of the children in that port's branch and compares
' the sum with the per-port maximum from AllowableManager for the outdoor's unit type. The port
' results are then merged into one result, carrying the longest passing length or the longest
' failing length. A single MapRepository is built in the constructor and shared by every port
' check.
Imports System.Runtime.CompilerServices
Imports Midarel.St.Manager
Imports Midarel.St.Controller
Imports Midarel.St.Extensions

Namespace Connects.Rules.FSUnit
    Public Class FSUnitPortPipeRule

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity
        Private ReadOnly _map As MapRepository

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _map = New MapRepository(_settings, _equipment)
        End Sub

        Public Function Result(outdoorNo As Integer) As Result(Of Double, Double)

            ' Only FS units drawn on this outdoor that report IsNewModel are checked.
            Dim childFSUnits = _settings.FSUnitSettings _
                .Where(Function(fs) fs.DrawOutdoorUnitNo = outdoorNo) _
                .Where(Function(fs) fs.IsNewModel()) _
                .[Select](Function(fs) New Midarel.St.Entity.FSUnitDetails(fs, _settings, _equipment))

            ' Each FS unit expands into one pair per port index from 0 to Branch-1. For example,
            ' units with Branch 2 and 4 give six port checks, and a unit with Branch 0 adds none.
            Dim allResults = childFSUnits _
               .SelectMany(Function(fs) Enumerable.Range(0, fs.Branch), Function(fs, index) New With {.FSUnit = fs, .PortIndex = index}) _
               .Select(Function(p) Result(p.FSUnit, p.PortIndex)) _
               .ToArray()

            If allResults.All(Function(r) r.IsPass) Then
                ' DefaultIfEmpty makes Max return 0 when there are no ports, instead of throwing
                ' on an empty sequence.
                Return Midarel.St.Result.Pass(allResults.Select(Function(r) r.Match(Function(length) length, Function(__) 0.0)).DefaultIfEmpty().Max())
            End If

            ' Passing ports map to 0, so Max returns the longest failing distance. For example,
            ' pass 30, fail 55 and fail 48 give Fail(55).
            Return Midarel.St.Result.Fail(allResults.Max(Function(r) r.Match(Function(__) 0.0, Function(length) length)))
        End Function

        Private Function Result(fsUnitDetails As Midarel.St.Entity.FSUnitDetails, portIndex As Integer) As Result(Of Double, Double)

            Dim manager As New AllowableManager
            ' When the manager gives no maximum for the unit type, the port passes with 0, which
            ' never raises the aggregate.
            Return manager.GetMaxRealMultiPortFSUnit(Me.GetUnitType(fsUnitDetails)) _
                .Match(
                Function(maximum) As Result(Of Double, Double)
                    Dim children = _map.GetChildrenInBranch(fsUnitDetails, portIndex, True)
                    Dim distance = children.Sum(Function(child) child.ActualPipeLength)
                    ' A distance equal to the maximum still passes.
                    Return If(
                        distance <= maximum,
                        Midarel.St.Result.NewPass(Of Double, Double)(distance),
                        Midarel.St.Result.NewFail(Of Double, Double)(distance)
                        )
                End Function,
                Function() Midarel.St.Result.Pass(0.0))
        End Function

        Private Function GetUnitType(fsUnitDetails As Midarel.St.Entity.FSUnitDetails) As UnitTypes
            ' The unit type comes from the outdoor the FS unit is drawn on.
            Return _settings.OutdoorSettings.GetOutdoorSetting(fsUnitDetails.DrawOutdoorUnitNo).UnitType
        End Function

    End Class
End Namespace
