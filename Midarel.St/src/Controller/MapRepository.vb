' Answers tree-navigation questions over the piping layout held in the settings, where a child is
' linked to its parent when the child's DrawParentKey equals the parent's DrawKey. GetParent moves
' one step up by scanning outdoor, joint and FS unit settings, wrapping the match in a details
' object and caching it by key. Every upward query (top parent, ancestor counts, ancestors by
' branch or by type, child index, page top) is a loop or a recursion over GetParent. GetChildren
' scans joints, FS units, indoor units and dummies for matching parent keys, optionally recursing,
' and builds new details objects on each call. The page-break queries combine both directions and
' read the marker flag on joints.
Imports System
Imports System.Collections.Generic
Imports Midarel.St.Entity
Imports Midarel.Entity

Namespace Controller

    ''' <summary>
    ''' Mapİvν
    ''' </summary>
    Public Class MapRepository

        Private _settings As Settings
        Private _equipment As EquipmentEntity
        ''' <summary>
        ''' Parent wrappers built by GetParent, keyed by draw key. Entries are added lazily and
        ''' nothing in this class removes them, so each reflects the settings as they were when that
        ''' parent was first looked up.
        ''' </summary>
        Private _unitCache As Dictionary(Of String, IUnit)

        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _unitCache = New Dictionary(Of String, IUnit)
        End Sub

        ''' <summary>
        ''' Parentq
        ''' </summary>
        ''' <param name="unit">֤p</param>
        Public Function GetParent(ByVal unit As IUnit) As IUnit
            ' Outdoor units are roots and get no parent, even when a parent key is set on them.
            Select Case unit.UnitDataType
                Case Midarel.St.DataType.Outdoor
                    Return Nothing
                Case Else
                    'print(parent)keyghʴ
                    If String.IsNullOrEmpty(unit.DrawParentKey) Then Return Nothing

                    'parent2jP񂪂
                    If _unitCache.ContainsKey(unit.DrawParentKey) Then
                        Return _unitCache.Item(unit.DrawParentKey)
                    End If

                    'StgparentGitm
                    For Each outdoor As OutdoorSetting In _settings.OutdoorSettings
                        If String.Equals(outdoor.DrawKey, unit.DrawParentKey) Then
                            Dim details = New OutdoorDetails(outdoor, _settings, _equipment)
                            _unitCache.Add(outdoor.DrawKey, details)
                            Return details
                        End If
                    Next

                    'WgparentGitm
                    For Each joint As JointSetting In _settings.JointSettings
                        If String.Equals(joint.DrawKey, unit.DrawParentKey) Then
                            Dim details = New JointDetails(joint, _settings, _equipment)
                            _unitCache.Add(details.DrawKey, details)
                            Return details
                        End If
                    Next

                    'FSUgparentGitm
                    For Each fs As FSUnitSetting In _settings.FSUnitSettings
                        If String.Equals(fs.DrawKey, unit.DrawParentKey) Then
                            Dim details = New FSUnitDetails(fs, _settings, _equipment)
                            _unitCache.Add(details.DrawKey, details)
                            Return details
                        End If
                    Next

                    'parentdrawKeyMb`
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' S̎qɌAîڑĂmFql߂
        ''' </summary>
        Public Function GetChildren(ByVal unit As IUnit) As IUnit()
            Return GetChildren(unit, True)
        End Function

        ''' <param name="searchAll">q[̏ꍇ́Am[̎qSċA߂</param>
        Public Function GetChildren(ByVal unit As IUnit, ByVal searchAll As Boolean) As IUnit()
            Dim result As New List(Of IUnit)

            ' Indoor and dummy units are leaves and give an empty array straight away.
            Select Case unit.UnitDataType
                Case Midarel.St.DataType.Indoor, Midarel.St.DataType.Dummy
                    'indoor, dummy͎qȂ
                    Return result.ToArray
                Case Else
                    'ɎqƂȂ̂͑̒܂W݂
                    If String.IsNullOrEmpty(unit.DrawKey) Then Return result.ToArray

                    'Wgunitrawparent[key
                    For Each joint As JointSetting In _settings.JointSettings
                        ' Each matching joint is added before its own descendants, so the list is
                        ' depth-first and pre-order. For an outdoor unit with joint J1, whose
                        ' child is joint J2, the result starts J1, J2 and then continues with the
                        ' outdoor unit's other children.
                        If String.Equals(unit.DrawKey, joint.DrawParentKey) Then
                            Dim details = New JointDetails(joint, _settings, _equipment)
                            result.Add(details)

                            '[̎qǉ
                            If searchAll Then
                                ' The recursive call adds the joint's whole subtree. Indoor and
                                ' dummy children return empty, which ends each branch.
                                result.AddRange(GetChildren(details, searchAll))
                            End If
                        End If
                    Next

                    'FSUgparent[
                    For Each fs As FSUnitSetting In _settings.FSUnitSettings
                        If String.Equals(unit.DrawKey, fs.DrawParentKey) Then
                            Dim details = New FSUnitDetails(fs, _settings, _equipment)
                            result.Add(details)

                            '[̎qǉ
                            If searchAll Then
                                result.AddRange(GetChildren(details, searchAll))
                            End If
                        End If
                    Next

                    'IndoorgparentIndoorSetting.DrawParentKey
                    For Each child As IndoorSetting In _settings.ZoneSetting.Children
                        If String.Equals(unit.DrawKey, child.DrawParentKey) Then
                            ' Indoor units are added as direct children only; they are never
                            ' expanded because they have no children.
                            Dim details = New IndoorDetails(child, _settings, _equipment)
                            result.Add(details)
                            Continue For
                        End If
                    Next

                    'DummygparentDummyEntity.DrawParentKey
                    For Each dm As DummyEntity In _settings.DummyCollection
                        If String.Equals(unit.DrawKey, dm.DrawParentKey) Then
                            Dim details = New DummyDetails(dm, _settings, _equipment)
                            result.Add(details)
                        End If
                    Next

                    ' The wrappers are created on every call and are not cached, unlike the
                    ' results of GetParent.
                    Return result.ToArray
            End Select
        End Function

        ''' <summary>
        ''' branch Index qĂBranchBranchqƏȂĂԂ,Ɗ܂܂qԂ
        ''' </summary>
        Public Function GetChildrenInBranch(ByVal unit As IUnit, ByVal branchIndex As Integer, ByVal searchAll As Boolean) As IUnit()
            '@܂͑ȂItemSetting͑
            Dim children = Me.GetChildren(unit, False)

            Dim result As New List(Of IUnit)
            ' Only direct children are searched. The first child whose ChildIndex equals
            ' branchIndex is taken, and with searchAll its whole subtree follows it. When no child
            ' matches, the result is an empty array.
            Dim child = children.FirstOrDefault(Function(c) c.ChildIndex = branchIndex)
            If child IsNot Nothing Then
                result.Add(child)

                If searchAll Then
                    result.AddRange(Me.GetChildren(child, True))
                End If
            End If

            Return result.ToArray
        End Function

        Public Function GetParentTypeCount(ByVal type As Midarel.St.DataType, ByVal unit As IUnit) As Integer
            ' The count starts at zero and only ancestors are counted, never the unit itself.
            Return GetParentTypeCount(type, unit, 0)
        End Function

        ''' <summary>
        ''' ̎[^ł̌Ottype^parentǂȂKparentȂ
        ''' </summary>
        ''' <param name="type">^</param>
        ''' <param name="unit">unit</param>
        ''' <param name="rest">remainder</param>
        ''' <returns>c</returns>
        Private Function GetParentTypeCount(ByVal type As Midarel.St.DataType, ByVal unit As IUnit, ByVal rest As Integer) As Integer
            Dim parent = Me.GetParent(unit)
            If parent Is Nothing Then
                Return rest
            End If

            ' Each step adds one when the parent has the requested type. For a unit under joint,
            ' joint, outdoor, asking for Joint returns 2.
            Return GetParentTypeCount(type, parent, If(parent.UnitDataType = type, rest + 1, rest))
        End Function

        ''' <summary>
        ''' gparentSȂKparentToOutdoor̂Ƃ̃Rsto
        ''' </summary>
        Public Function GetTopParent(ByVal unit As IUnit) As IUnit
            Dim current = unit
            ' Climbs until it reaches a unit with no parent key. If a key cannot be resolved,
            ' current becomes Nothing and the loop stops.
            While current IsNot Nothing AndAlso Not String.IsNullOrEmpty(current.DrawParentKey)
                current = Me.GetParent(current)
            End While

            ' A unit with no parent key gets Nothing rather than itself. A chain that breaks on
            ' the way up also gives Nothing, because current is then Nothing.
            If current IsNot unit Then
                Return current
            End If

            '݂Ȃ
            Return Nothing
        End Function

        ''' <summary>
        ''' w^hɐڑĂUnitd.Branch == brancĥ̒擾
        ''' parent滐ڑĂƂ->branch == 2gBranchԂ
        ''' </summary>
        Public Function GetHasBranchParentCollection(ByVal unit As IUnit, ByVal branch As Integer) As IEnumerable(Of IUnit)
            Dim current = unit
            Dim result As New List(Of IUnit)

            While current IsNot Nothing AndAlso Not String.IsNullOrEmpty(current.DrawParentKey)
                current = Me.GetParent(current)

                ' The starting unit is never tested, and matching ancestors are collected nearest
                ' first.
                If current IsNot Nothing AndAlso current.Branch = branch Then
                    result.Add(current)
                End If
            End While

            Return result
        End Function

        Public Function GetParentTypeEquality(ByVal unit As IUnit, ByVal type As DataType) As IUnit
            Dim current = unit
            While current IsNot Nothing AndAlso Not String.IsNullOrEmpty(current.DrawParentKey)
                current = Me.GetParent(current)

                ' The nearest ancestor of the requested type is returned, without checking the
                ' unit itself. The result is Nothing when the chain ends first.
                If current IsNot Nothing AndAlso current.UnitDataType = type Then
                    Return current
                End If
            End While
            Return Nothing
        End Function

        ''' <summary>
        ''' typeplent idx1q
        ''' </summary>
        Public Function GetChildIndex(ByVal unit As IUnit, ByVal parentType As DataType) As Integer
            Dim current = unit
            While current IsNot Nothing AndAlso Not String.IsNullOrEmpty(current.DrawParentKey)
                Dim parent = Me.GetParent(current)

                If parent IsNot Nothing AndAlso parent.UnitDataType = parentType Then
                    Return current.ChildIndex
                End If

                current = parent
            End While

            Return -1
        End Function

        ''' <summary>
        ''' Aidx̎qZ̎qɌAîڑĂmFql߂
        ''' </summary>
        Public Function GetChildrenTypeEquality(ByVal unit As IUnit, ByVal type As DataType) As IEnumerable(Of IUnit)
            ' Unlike the one-argument GetChildren, this default looks only at direct children.
            Return GetChildrenTypeEquality(unit, type, False)
        End Function

        ''' <summary>
        ''' Aidx̎qZ̎qɌAîڑĂmFql߂
        ''' </summary>
        ''' <param name="searchAll">q[̏ꍇ́Am[̎qSċA߂</param>
        Public Function GetChildrenTypeEquality(ByVal unit As IUnit, ByVal type As DataType, ByVal searchAll As Boolean) As IEnumerable(Of IUnit)
            Dim result As New List(Of IUnit)

            'Get children of unit
            Dim children = Me.GetChildren(unit, searchAll)
            ' The type filter runs after the gather, so with searchAll matching descendants of any
            ' depth come back in GetChildren's depth-first order.
            For Each child In children
                If child.UnitDataType = type Then
                    result.Add(child)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' paduӂĂgbUnitԂ
        ''' </summary>
        Public Function GetPageTopUnit(ByVal unit As IUnit) As IUnit
            'y[W܂Ăuniţ
            Dim tmp = unit
            ' Walks upward starting from the unit itself and returns the first marker joint it
            ' meets. When there is none, the walk ends at the outdoor root, or at Nothing if the
            ' chain breaks.
            While tmp IsNot Nothing AndAlso tmp.UnitDataType <> DataType.Outdoor
                If IsPageBreakMakerUnit(tmp) Then
                    Return tmp
                End If
                tmp = Me.GetParent(tmp)
            End While
            Return tmp
        End Function

        ''' <summary>
        ''' w^unit͂̃gbp̏tagɂlitunit͉jSWԂ
        ''' </summary>
        Public Function GetPageBreakMakerUnit(ByVal unit As IUnit) As IEnumerable(Of IUnit)
            Dim result As New List(Of IUnit)

            'unitt̏ꍇ

            If Me.IsPageBreakMakerUnit(unit) Then
                result.Add(unit)
            End If

            '[̏ꍇ́Ay[W݂qSĂ񂩂gBreak(t)Typê邩H

            For Each child In Me.GetChildren(unit, True)
                If Me.IsPageBreakMakerUnit(child) Then
                    result.Add(child)
                End If
            Next

            'P©AQ̉𓯂ɂǂą@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            result.Sort(Function(l As IUnit, r As IUnit)
                            ' The Column comparison comes first, and the Row comparison is handed
                            ' to CompareWith as a function.
                            Return Midarel.St.Util.CompareUtils.CompareWith(l.Column.CompareTo(r.Column), Function() l.Row.CompareTo(r.Row))
                        End Function)

            Return result
        End Function

        Private Function IsPageBreakMakerUnit(ByVal unit As IUnit) As Boolean
            ' Only joints can carry the marker, and every other type gives False. The cast expects
            ' each unit of Joint type to be a JointDetails.
            If unit.UnitDataType = DataType.Joint Then
                Return DirectCast(unit, JointDetails).PageBreakMarker
            End If
            Return False
        End Function

    End Class

End Namespace
