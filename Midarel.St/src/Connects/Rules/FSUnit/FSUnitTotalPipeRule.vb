' Checks the total actual pipe length under each FS unit that is drawn on a given outdoor and has
' a given branch count. For each unit it sums the pipe lengths of all of that unit's children and
' compares the sum with the total-length maximum from AllowableManager for the outdoor's unit type
' and the branch count. The results are merged in the same way as the port rule: Pass with the
' longest length, or Fail with the longest failing length.
Imports System.Runtime.CompilerServices
Imports Midarel.St.Manager
Imports Midarel.St.Controller

Namespace Connects.Rules.FSUnit
    Public Class FSUnitTotalPipeRule

        Private ReadOnly _settings As Midarel.Entity.Settings
        Private ReadOnly _equipment As Midarel.Entity.EquipmentEntity
        Private ReadOnly _map As MapRepository

        Public Sub New(settings As Midarel.Entity.Settings, equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _map = New MapRepository(_settings, _equipment)
        End Sub

        Public Function Result(outdoorNo As Integer, branch As Integer) As Result(Of Double, Double)

            ' Units are filtered by exact branch count, so each call covers only one branch size.
            Dim allResults = _settings.FSUnitSettings _
                .Where(Function(fs) fs.DrawOutdoorUnitNo = outdoorNo) _
                .Where(Function(fs) fs.Branch = branch) _
                .[Select](Function(fs) New Midarel.St.Entity.FSUnitDetails(fs, _settings, _equipment)) _
                .Select(Function(fs) Result(fs)) _
                .ToArray()

            If allResults.All(Function(r) r.IsPass) Then
                ' With no matching units, DefaultIfEmpty yields Pass(0) rather than an exception
                ' from Max.
                Return Midarel.St.Result.Pass(allResults.Select(Function(r) r.Match(Function(length) length, Function(__) 0.0)).DefaultIfEmpty().Max())
            End If

            ' Passing units contribute 0, so the failure reports the largest over-limit total.
            Return Midarel.St.Result.Fail(allResults.Max(Function(r) r.Match(Function(__) 0.0, Function(length) length)))
        End Function

        Private Function Result(fsUnitDetails As Midarel.St.Entity.FSUnitDetails) As Result(Of Double, Double)
            Dim manager As New AllowableManager
            ' The limit depends on both the unit type and the branch count. If no limit is
            ' defined, the unit passes with 0.
            Return manager.GetTotalPipeLengthMultiPortFSUnit(Me.GetUnitType(fsUnitDetails), fsUnitDetails.Branch) _
                .Match(
                Function(maximum) As Result(Of Double, Double)
                    ' Every child of the unit is summed, not just one branch. For example,
                    ' children of 12, 18 and 20 total 50 against the maximum.
                    Dim children = _map.GetChildren(fsUnitDetails, True)
                    Dim distance = children.Sum(Function(child) child.ActualPipeLength)
                    ' A total equal to the maximum passes.
                    Return If(
                        distance <= maximum,
                        Midarel.St.Result.NewPass(Of Double, Double)(distance),
                        Midarel.St.Result.NewFail(Of Double, Double)(distance)
                        )
                End Function,
                Function() Midarel.St.Result.Pass(0.0))
        End Function

        Private Function GetUnitType(fsUnitDetails As Midarel.St.Entity.FSUnitDetails) As UnitTypes
            Return _settings.OutdoorSettings.GetOutdoorSetting(fsUnitDetails.DrawOutdoorUnitNo).UnitType
        End Function

    End Class
End Namespace
