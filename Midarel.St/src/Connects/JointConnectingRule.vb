' Decides whether every configured joint may be connected where it sits. For each joint it finds
' the parent unit through a MapRepository built from the settings and equipment. A joint is
' rejected only when that parent is an FS unit and neither branch condition holds.
Imports Midarel.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Entity

Namespace Connects

    Public Class JointConnectingRule

        Private ReadOnly _settings As Settings
        Private ReadOnly _equipment As EquipmentEntity

        Private ReadOnly _map As MapRepository

        Public Sub New(settings As Settings, equipment As EquipmentEntity)

            If settings Is Nothing Then Throw New ArgumentNullException("settings")
            If equipment Is Nothing Then Throw New ArgumentNullException("equipment")

            _settings = settings
            _equipment = equipment
            _map = New MapRepository(_settings, _equipment)
        End Sub

        Public Function IsMatch() As Boolean

            ' LINQ All returns True for an empty list, so a configuration with no joint settings
            ' counts as a match.
            Return _settings.JointSettings.All(Function(joint) IsMatch(joint))
        End Function

        Private Function IsMatch(jointSetting As JointSetting) As Boolean

            Dim joint As New JointDetails(jointSetting, _settings, _equipment)
            Dim fs As IUnit = _map.GetParent(joint)

            ' A joint with no parent, or whose parent is not an FS unit, is allowed without
            ' checking branches.
            If fs Is Nothing OrElse fs.UnitDataType <> DataType.FSUnit Then
                Return True
            End If

            '主管の場合は[F]接続可.
            Return joint.Branch = 2 OrElse fs.Branch = 1
        End Function

        Private Function GetUnitType(unit As IUnit) As UnitTypes

            ' Maps a unit to its outdoor setting through DrawOutdoorUnitNo and returns that
            ' setting's unit type.
            Return _settings.OutdoorSettings.GetOutdoorSetting(unit.DrawOutdoorUnitNo).UnitType
        End Function
    End Class

End Namespace
