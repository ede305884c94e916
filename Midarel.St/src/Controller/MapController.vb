' Navigates a drawing tree of units that are linked by DrawKey and DrawParentKey, and builds
' details objects from settings entries on demand. GetParent searches upward through outdoor,
' joint and FS unit settings and caches each parent it resolves under that parent's key.
' GetChildren searches downward through joints, FS units, indoor units and dummies, can recurse,
' and does not use the cache. The remaining public methods call GetParent repeatedly to count
' ancestors of one type, find the topmost ancestor, or collect ancestors with a given branch. Once
' a key is cached, the same details object is returned for the controller's lifetime.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Controller
    Public Class MapController
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' Holds only parents resolved by GetParent, keyed by their DrawKey; failed lookups are not
        ''' stored, so they scan the settings again on every call.
        ''' </summary>
        Private _unitCache As Dictionary(Of String, IUnit)

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _unitCache = New Dictionary(Of String, IUnit)()
        End Sub

        ''' <summary>
        ''' Outdoor units are roots and get Nothing. Other units are matched against outdoor, then
        ''' joint, then FS unit settings, and the first match wins. The result is Nothing when the
        ''' parent key is empty or nothing matches.
        ''' </summary>
        Public Function GetParent(ByVal unit As IUnit) As IUnit
            Select Case unit.UnitDataType
                Case DataType.Outdoor
                    Return Nothing

                Case Else
            End Select

            If String.IsNullOrEmpty(unit.DrawParentKey) Then Return Nothing

            If Me._unitCache.ContainsKey(unit.DrawParentKey) Then
                Return Me._unitCache(unit.DrawParentKey)
            End If

            For Each outdoor As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                If String.Equals(outdoor.DrawKey, unit.DrawParentKey) Then
                    Dim outdoorDetails1 As New Entity.OutdoorDetails(outdoor, Me._settings, Me._equipment)
                    Me._unitCache.Add(outdoor.DrawKey, outdoorDetails1)

                    Return outdoorDetails1
                End If
            Next

            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                If String.Equals(joint.DrawKey, unit.DrawParentKey) Then
                    Dim jointDetails1 As New Entity.JointDetails(joint, Me._settings, Me._equipment)
                    Me._unitCache.Add(jointDetails1.DrawKey, jointDetails1)

                    Return jointDetails1
                End If
            Next

            For Each fsunit As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                If String.Equals(fsunit.DrawKey, unit.DrawParentKey) Then
                    Dim fSUnitDetails1 As New FSUnitDetails(fsunit, Me._settings, Me._equipment)
                    Me._unitCache.Add(fSUnitDetails1.DrawKey, fSUnitDetails1)

                    Return fSUnitDetails1
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Defaults to a full recursive search of the subtree.
        ''' </summary>
        Public Function GetChildren(ByVal unit As IUnit) As IUnit()
            Return GetChildren(unit, True)
        End Function

        ''' <summary>
        ''' Indoor and dummy units are leaves and return an empty array; FS units, joints and every
        ''' other type search all four collections. With searchAll set, each joint or FS unit child
        ''' is followed at once by its own descendants. For example, for outdoor O with joint J,
        ''' which holds indoor I, the result is [J, I], or only [J] when searchAll is False.
        ''' </summary>
        Public Function GetChildren(ByVal unit As IUnit, ByVal searchAll As Boolean) As IUnit()
            Dim result As New List(Of IUnit)

            Select Case unit.UnitDataType
                Case DataType.FSUnit

                Case DataType.Indoor
                    Return result.ToArray()

                Case DataType.Joint

                Case DataType.Dummy
                    Return result.ToArray()

                Case Else
            End Select

            If String.IsNullOrEmpty(unit.DrawKey) Then Return result.ToArray()

            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                If String.Equals(unit.DrawKey, joint.DrawParentKey) Then
                    Dim detailJoint As New Entity.JointDetails(joint, Me._settings, Me._equipment)
                    result.Add(detailJoint)

                    If searchAll Then
                        result.AddRange(GetChildren(detailJoint, searchAll))
                    End If
                End If
            Next

            For Each fsunit As Midarel.Entity.FSUnitSetting In Me._settings.FSUnitSettings
                If String.Equals(unit.DrawKey, fsunit.DrawParentKey) Then
                    Dim detailFSUnit As New Entity.FSUnitDetails(fsunit, Me._settings, Me._equipment)
                    result.Add(detailFSUnit)

                    If searchAll Then
                        result.AddRange(GetChildren(detailFSUnit, searchAll))
                    End If
                End If
            Next

            ' Indoor units come from the zone's Children and are never recursed into, since
            ' GetChildren returns nothing for them.
            For Each joint As Midarel.Entity.IndoorSetting In _settings.ZoneSetting.Children
                If String.Equals(unit.DrawKey, joint.DrawParentKey) Then
                    Dim details As New Entity.IndoorDetails(joint, Me._settings, Me._equipment)
                    result.Add(details)
                End If
            Next

            For Each dummy As Midarel.Entity.DummyEntity In Me._settings.DummyCollection
                If String.Equals(unit.DrawKey, dummy.DrawParentKey) Then
                    Dim dummyDetail As New Entity.DummyDetails(dummy, Me._settings, Me._equipment)
                    result.Add(dummyDetail)
                End If
            Next

            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Counts ancestors of the given type and excludes the unit itself. For example, an indoor
        ''' unit under joint J2, under joint J1, under an outdoor unit gives 2 for DataType.Joint.
        ''' </summary>
        Public Function GetParentTypeCount(ByVal type As DataType, ByVal unit As IUnit) As Integer
            Return GetParentTypeCount(type, unit, 0)
        End Function

        ''' <summary>
        ''' rest accumulates the count while the recursion climbs one parent per call, so the
        ''' recursion depth equals the unit's depth in the tree.
        ''' </summary>
        Private Function GetParentTypeCount(ByVal type As DataType, ByVal unit As IUnit, ByVal rest As Integer) As Integer
            Dim parentUnit As IUnit = GetParent(unit)
            If parentUnit Is Nothing Then Return rest

            Return GetParentTypeCount(type, parentUnit, If(parentUnit.UnitDataType = type, rest + 1, rest))
        End Function

        ''' <summary>
        ''' Climbs while the current node has a parent key. If the unit has no parent key, the
        ''' result is Nothing. If some parent key cannot be resolved, parent becomes Nothing and
        ''' that is returned.
        ''' </summary>
        Public Function GetTopParent(ByVal unit As IUnit) As IUnit
            Dim parent As IUnit = unit
            While Not parent Is Nothing AndAlso Not String.IsNullOrEmpty(parent.DrawParentKey)
                parent = GetParent(parent)
            End While

            Return If(parent Is unit, Nothing, parent)
        End Function

        ''' <summary>
        ''' Collects ancestors nearest-first whose Branch equals branch. An unresolved parent key
        ''' ends the walk, because parent becomes Nothing and the loop condition fails.
        ''' </summary>
        Public Function GetHasBranchParentCollection(ByVal unit As IUnit, ByVal branch As Integer) As IEnumerable(Of IUnit)
            Dim parent As IUnit = unit
            Dim results As New List(Of IUnit)

            While Not parent Is Nothing AndAlso Not String.IsNullOrEmpty(parent.DrawParentKey)
                parent = GetParent(parent)

                If parent Is Nothing Then
                    Continue While
                End If

                If Not parent.Branch = branch Then
                    Continue While
                End If

                results.Add(parent)
            End While

            Return results
        End Function
    End Class
End Namespace
