' Computes pipe-length, count and topology figures for one outdoor unit by combining that unit's
' details with the project-wide settings and equipment data. The constructor only stores the three
' inputs, and each method reads them when called, so results reflect the settings at call time and
' no call order is required. Length totals start from the outdoor unit's main-pipe value and add
' inter-outdoor, branch, joint and FS unit lengths, while the maxima scan connected indoor units
' or joints and keep the largest. Joint and FS unit entries come from global lists, narrowed to
' this unit by matching DrawOutdoorUnitNo to its No. The group and header queries build a fresh
' MapRepository per call and walk from the outdoor unit down to its FS units and their indoor
' children.
Imports Midarel.St.Extensions

Namespace Calculater
    ''' <summary>
    ''' 設定値の計算を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SystemValueCalculater

        ''' <summary>
        ''' Project-wide settings; the joint and FS unit lists read from here cover all outdoor
        ''' units and are filtered by outdoor number in each method.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings
        ''' <summary>
        ''' Equipment data, used only when building a MapRepository, FS unit details and connected
        ''' groups.
        ''' </summary>
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' The outdoor unit all results are scoped to; its No is matched against DrawOutdoorUnitNo,
        ''' and its connected indoor lists drive the maxima.
        ''' </summary>
        Private _detail As Entity.OutdoorDetails

        ''' <summary>
        ''' インスタンスを生成します。
        ''' </summary>
        ''' <param name="settings">設定データ</param>
        ''' <param name="equipment">設備データ</param>
        ''' <param name="detail">情報取得対象化外機</param>
        ''' <remarks></remarks>
        Sub New(ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal detail As Entity.OutdoorDetails)
            _settings = settings
            _equipment = equipment
            _detail = detail
        End Sub

        ''' <summary>
        ''' 接続率を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetConnectedRate() As Double
            Return _detail.ConnectedRate
        End Function

        ''' <summary>
        ''' 最大実長(実配管長計)を算出する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetTotalActualPipeLength() As Entity.SummaryValueEntity
            ' The total starts from the main-pipe actual length and grows by addition: for a
            ' two-unit combination, base 10, La 2, Lb 3, indoor branches 4 and joint pipe 1 give
            ' 20.
            Dim totalActualValue As New Entity.SummaryValueEntity(_detail.ActualPipeLength) '実配管長(基準長)
            ' The combination size decides which inter-outdoor pipes count: 2 units add La and Lb,
            ' 3 add La to Lc plus TShapeLA, and 4 add La to Ld plus TShapeLA and TShapeLB; any
            ' other count, including a single unit, adds nothing.
            Select Case _detail.Combination.Count
                Case 2
                    totalActualValue.AddRange(_detail.OutdoorLa.Actual, _detail.OutdoorLb.Actual)
                Case 3
                    totalActualValue.AddRange(_detail.OutdoorLa.Actual, _detail.OutdoorLb.Actual, _detail.OutdoorLc.Actual, _detail.TShapeLA.Actual)
                Case 4
                    totalActualValue.AddRange(_detail.OutdoorLa.Actual, _detail.OutdoorLb.Actual, _detail.OutdoorLc.Actual, _detail.OutdoorLd.Actual, _detail.TShapeLA.Actual, _detail.TShapeLB.Actual)
            End Select
            '室内分岐管を加算
            For Each indoorSetting As Midarel.Entity.IndoorSetting In _detail.ConnectedIndoorSetting
                ' The entry at row 1, column 1 is excluded here and in the joint and FS unit loops
                ' below, so only the other positions contribute their branch lengths.
                If indoorSetting.Row = 1 AndAlso indoorSetting.Column = 1 Then Continue For
                totalActualValue += indoorSetting.ActualToBranchLength
            Next
            'ジョイントからの分岐管長(対象室外機に繋がる全てのジョイントの分岐管長)を加算
            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                ' Joint settings cover every outdoor unit, so only joints drawn for this unit's No
                ' are summed.
                If _detail.No = joint.DrawOutdoorUnitNo Then
                    If joint.Row = 1 AndAlso joint.Column = 1 Then Continue For
                    totalActualValue += joint.ActualPipeLength
                End If
            Next
            ' FS unit settings are narrowed to this outdoor unit the same way as the joints.
            For Each fs As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                If _detail.No = fs.DrawOutdoorUnitNo Then
                    If fs.Row = 1 AndAlso fs.Column = 1 Then Continue For
                    totalActualValue += fs.ActualPipeLength
                End If
            Next
            Return totalActualValue
        End Function

        ''' <summary>
        ''' 最大相当長(相当配管総長計)を算出する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMaxEquivalentPipeLength() As Entity.SummaryValueEntity
            '相当配管長(対象化外機から末端)
            Dim totalEquivalentValue As New Entity.SummaryValueEntity(_detail.EquivalentPipeLength)
            ' Only combinations of two or more outdoor units add the longest inter-outdoor
            ' equivalent length; a single unit keeps just the main-pipe value.
            If _detail.Combination.Count >= 2 Then
                totalEquivalentValue += Me.GetMaxEquivalentLengthOutdoor()
            End If
            ' When the first branch is not an indoor unit, the longest equivalent run from that
            ' branch to an indoor unit is added. For example, main 40 plus inter-outdoor 5 plus
            ' branch-to-indoor 12 gives 57.
            If _detail.IndoorConnectedAtFirst = False Then
                totalEquivalentValue += Me.GetFirstDivergencePipeMaxLengthEquivalent()
            End If
            Return totalEquivalentValue
        End Function

        ''' <summary>
        ''' 外機間の相当配管長の最も大きい長さ(複数台接続時)(date:S217)を算出する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMaxEquivalentLengthOutdoor() As Entity.SummaryValueEntity
            ' Returns the summary already held on the outdoor details; nothing is recomputed here.
            Return _detail.MaxEquivalentPipeLengthSummary
        End Function

        ''' <summary>
        '''  第1分岐管(室外機間/室外機と主管接続部との間)から最も離れている室内機器までの最大相当長(date:S218)を算出する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetFirstDivergencePipeMaxLengthEquivalent() As Entity.SummaryValueEntity
            ' Starts empty, so an outdoor unit with no connected indoor units returns this empty
            ' value. Otherwise the SummaryValueEntity comparison keeps the largest, and on a tie
            ' the earlier indoor unit stays.
            Dim value As New Entity.SummaryValueEntity()
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim indoorValue As Entity.SummaryValueEntity = indoor.GetEquivalentLengthFromFirstBranching
                If value < indoorValue Then
                    value = indoorValue
                End If
            Next
            Return value
        End Function

        ''' <summary>
        ''' 室外機-末端までの最大相当長(mapから算出)を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEquivalentMainPipeMaxLength() As Double
            Return _detail.EquivalentPipeLength
        End Function

        ''' <summary>
        ''' 一番大きい室外機間相当配管長を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetLargeEquivalentLengthOutdoor() As Double
            Return _detail.MaxEquivalentLengthInUnit
        End Function

        ''' <summary>
        ''' ジョイントの相当配管長の最も大きい数値を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDivergenceMaxLength() As Double
            ' Starts at 0, so with no matching joints the result is 0; joint equivalent lengths 3,
            ' 7 and 5 give 7. The row 1, column 1 joint is skipped as in GetTotalActualPipeLength.
            Dim result As Double = 0
            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                If _detail.No = joint.DrawOutdoorUnitNo Then
                    If joint.Row = 1 AndAlso joint.Column = 1 Then Continue For
                    If result < joint.EquivalentPipeLength Then
                        result = joint.EquivalentPipeLength
                    End If
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' 室外機-室内末端までの最大実揚程を求める(室内本体・FSは考慮しない)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMaxActualPipeLength() As Entity.SummaryValueEntity
            ' Mirrors GetMaxEquivalentPipeLength with actual lengths: the base main-pipe value,
            ' plus the longest inter-outdoor run for two or more units, plus the longest
            ' first-branch-to-indoor run when the first branch is not an indoor unit.
            Dim totalActualValue As New Entity.SummaryValueEntity(_detail.ActualPipeLength) '実配管長(基準長)
            If _detail.Combination.Count >= 2 Then
                totalActualValue += Me.GetMaxActualLengthOutdoor()
            End If
            If _detail.IndoorConnectedAtFirst = False Then
                totalActualValue += Me.GetMaxTopLengthIndoorActual()
            End If
            Return totalActualValue
        End Function

        ''' <summary>
        ''' 室外機の実揚程の最も大きい数値を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMaxActualLengthOutdoor() As Entity.SummaryValueEntity
            Return _detail.MaxActualPipeLengthSummary
        End Function

        ''' <summary>
        ''' 第1分岐管から最も離れている室内機器までの最大実長を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetMaxTopLengthIndoorActual() As Entity.SummaryValueEntity
            ' Same scan as GetFirstDivergencePipeMaxLengthEquivalent but over actual lengths; with
            ' no connected indoor units the empty value is returned.
            Dim result As New Entity.SummaryValueEntity
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim indoorResult As Entity.SummaryValueEntity = indoor.GetActualLengthFromFirstBranching
                If result < indoorResult Then
                    result = indoorResult
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' 室外機-末端までの最大実揚程(mapから算出)を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetActualMainPipeMaxLength() As Double
            Return _detail.ActualPipeLength
        End Function

        ''' <summary>
        ''' 室内-室外機間の接続部分の相当、実配管長を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetIndoorConnectPipeLength() As Midarel.Entity.PipeLengthEntity
            ' Both lengths start at 0, and a one-by-one indoor layout returns this zero pair
            ' without scanning.
            Dim result As New Midarel.Entity.PipeLengthEntity(0.0, 0.0)
            If _detail.IndoorOneByOne Then
                Return result
            End If
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim fsUnit As Entity.FSUnitDetails = indoor.GetConnectedFSUnit
                ' Indoor units on a multi-port FS unit are left out of both maxima.
                If fsUnit IsNot Nothing AndAlso fsUnit.IsMultiPort Then Continue For
                Dim connectedFSUnit As Entity.FSUnitDetails = Nothing
                ' Only a directly connected FS unit adds its own lengths; for any other connecting
                ' method the indoor pipe is measured alone.
                If indoor.GetFSUnitConnectingMethod() = Define.FSUnitConnectingMethod.Direct Then
                    connectedFSUnit = fsUnit
                End If
                Dim indoorLength As Double = indoor.EquivalentPipeLength
                If connectedFSUnit IsNot Nothing Then
                    indoorLength += connectedFSUnit.EquivalentPipeLength
                End If
                Dim actual As Double = indoor.ActualPipeLength
                If connectedFSUnit IsNot Nothing Then
                    actual += connectedFSUnit.ActualPipeLength
                End If
                ' The two maxima are taken independently and may come from different indoor units:
                ' A (equivalent 8, actual 5) and B (equivalent 6, actual 7) give (8, 7).
                result.Equivalent = Math.Max(indoorLength, result.Equivalent)
                result.Actual = Math.Max(actual, result.Actual)
            Next
            Return result
        End Function

        ''' <summary>
        ''' 室内-室外機間の接続部分の実配管長を求める
        ''' </summary>
        ''' <returns>室内-室外機間の相当、実配管長を返す。(室内機一対一の場合は0)</returns>
        ''' <remarks></remarks>
        Public Function GetIndoorConnectPipeLengthActual() As Double
            ' Runs the full pair computation and keeps only the actual part, so a one-by-one
            ' layout gives 0.
            Return Me.GetIndoorConnectPipeLength.Actual
        End Function

        ''' <summary>
        ''' 「分岐情報設定」画面タブにおける、細管の親指定のチェック。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetIndoorParentCheck() As Boolean
            ' Fails on the first follower unit with ParentID 0; an empty indoor list passes.
            For Each unit As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                If unit.GroupType = GroupTypes.Followor AndAlso unit.ParentID = 0 Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' ジョイント可能な分岐数を求める
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetJointCount() As Integer
            ' Counts every joint drawn for this outdoor unit, including the row 1, column 1 joint
            ' that the length loops skip.
            Dim count As Integer = 0
            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                If _detail.No = joint.DrawOutdoorUnitNo Then
                    count += 1
                End If
            Next
            Return count
        End Function

        ''' <summary>
        ''' FSユニットに接続している室内機器とFSユニットの実配管長を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetActualLengthBetweenFSUnitAndIndoor(ByVal newModel As Boolean) As IEnumerable(Of Double)
            Dim result As New List(Of Double)
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim fs As Entity.FSUnitDetails = indoor.GetConnectedFSUnit()
                ' Indoor units without an FS unit, or whose FS unit's IsNewModel differs from
                ' newModel, are left out.
                If fs Is Nothing OrElse fs.IsNewModel <> newModel Then Continue For
                Dim length As Double? = indoor.ActualToFSUnitLength
                ' Units whose length is not set are skipped, so the list can be shorter than the
                ' matching units, or empty.
                If length.HasValue Then
                    result.Add(length.Value)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' FSユニットに接続している室内機器とFSユニットのグループ単位での相当配管長を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEquivalentLengthInGroupOfFSUnit(ByVal newModel As Boolean) As IEnumerable(Of Double)
            Dim result As New List(Of Double)
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim fs As Entity.FSUnitDetails = indoor.GetConnectedFSUnit()
                ' Uses the same filter as GetActualLengthBetweenFSUnitAndIndoor and lists only
                ' units that have a group equivalent length set.
                If fs Is Nothing OrElse fs.IsNewModel <> newModel Then Continue For
                Dim length As Double? = indoor.EquivalentLengthBetweenGroupFSUnit
                If length.HasValue Then
                    result.Add(length.Value)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' FSユニット接続配管長を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetActualLengthWiredFSUnit(ByVal newModel As Boolean) As IEnumerable(Of Double)
            Dim result As New List(Of Double)
            For Each indoor As Entity.IndoorDetails In _detail.ConnectedIndoorDetails
                Dim fs As Entity.FSUnitDetails = indoor.GetConnectedFSUnit()
                ' Same FS unit and model filter, listing only units whose wired FS unit length is
                ' set.
                If fs Is Nothing OrElse fs.IsNewModel <> newModel Then Continue For
                Dim length As Double? = indoor.ActualLengthWiredFSUnit
                If length.HasValue Then
                    result.Add(length.Value)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' グループ内の機器間の高低差を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetHeightDifferenceInSameFSUnit(ByVal newModel As Boolean) As Double
            Dim result As Double = 0
            ' A fresh map is built from the current settings on each call.
            Dim mapper As New St.Controller.MapRepository(_settings, _equipment)
            For Each fs As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                ' Each FS unit of this outdoor unit and model forms one connected group, and the
                ' largest group height difference wins: groups of 1.5 and 3 give 3, and no
                ' matching FS unit gives 0.
                If fs.DrawOutdoorUnitNo = _detail.No AndAlso fs.IsNewModel = newModel Then
                    Dim fsDetail As New St.Entity.FSUnitDetails(fs, _settings, _equipment)
                    Dim group As New Entity.FSUnitConnectedGroup(fsDetail, mapper)
                    result = Math.Max(result, group.GetHeightDifference())
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' グループ接続の機器に個別接続の機器が混在するか判定する
        ''' </summary>
        ''' <param name="newModel"></param>
        ''' <returns></returns>
        Public Function ContainsGroupWithIndividual(ByVal newModel As Boolean) As Boolean
            Dim mapper As New St.Controller.MapRepository(_settings, _equipment)
            ' Takes the FS unit children of this outdoor unit and keeps those of the requested
            ' model.
            Dim fsUnits As IEnumerable(Of St.Entity.FSUnitDetails) = _
                mapper.GetChildrenTypeEquality(_detail, Define.DataType.FSUnit, True).OfType(Of St.Entity.FSUnitDetails).Where(Function(fs) fs.IsNewModel = newModel)
            For Each fs As St.Entity.FSUnitDetails In fsUnits.Where(Function(f) f.IsNewModel = newModel)
                Dim indoors As IEnumerable(Of Entity.IUnit) = _
                    mapper.GetChildrenTypeEquality(fs, Define.DataType.Indoor, True)
                For Each indoor As Entity.IndoorDetails In indoors
                    ' Returns True as soon as any indoor unit under a group-connected FS unit is
                    ' marked Individual; the connecting method is resolved through the same
                    ' mapper.
                    If indoor.GetFSUnitConnectingMethod(mapper) = Define.FSUnitConnectingMethod.Group _
                        AndAlso indoor.GroupType = GroupTypes.Individual Then
                        Return True '個別
                    End If
                Next
            Next
            Return False
        End Function

        ''' <summary>
        ''' ヘッダー無しグループを含むか。
        ''' </summary>
        ''' <param name="newModel"></param>
        ''' <returns></returns>
        Public Function ContainsGroupWithoutHeader(ByVal newModel As Boolean) As Boolean
            ' Matches a group-connected FS unit whose indoor units include no header.
            Return ContainsGroupHeaderTopologyMatched(Function(headerCount) headerCount = 0, newModel)
        End Function

        ''' <summary>
        ''' ヘッダーが複数あるグループを含むか。
        ''' </summary>
        ''' <param name="newModel"></param>
        ''' <returns></returns>
        Public Function ContainsGroupWithMultipleHeader(ByVal newModel As Boolean) As Boolean
            ' Matches a group-connected FS unit with two or more header indoor units.
            Return ContainsGroupHeaderTopologyMatched(Function(headerCount) headerCount > 1, newModel)
        End Function

        ''' <summary>
        ''' Shared check for the header queries: returns True on the first FS unit of the given
        ''' model whose indoor units are group-connected and whose header count satisfies the
        ''' predicate.
        ''' </summary>
        Private Function ContainsGroupHeaderTopologyMatched(topology As Func(Of Integer, Boolean), newModel As Boolean) As Boolean
            Dim mapper As New St.Controller.MapRepository(_settings, _equipment)
            Dim fsUnits As IEnumerable(Of St.Entity.FSUnitDetails) = _
                mapper.GetChildrenTypeEquality(_detail, Define.DataType.FSUnit, True).OfType(Of St.Entity.FSUnitDetails).Where(Function(fs) fs.IsNewModel = newModel)
            For Each fs As St.Entity.FSUnitDetails In fsUnits
                Dim method As Define.FSUnitConnectingMethod = Define.FSUnitConnectingMethod.None
                Dim headerCount As Integer = 0
                Dim indoors As IEnumerable(Of Entity.IUnit) = _
                    mapper.GetChildrenTypeEquality(fs, Define.DataType.Indoor, True)
                For Each indoor As Entity.IndoorDetails In indoors
                    ' The connecting method is taken from the first indoor unit only; if it is not
                    ' Group, the scan stops and this FS unit cannot match. With no indoor units
                    ' the method stays None, so such an FS unit never matches either.
                    If method = Define.FSUnitConnectingMethod.None Then
                        method = indoor.GetFSUnitConnectingMethod()
                        If method <> Define.FSUnitConnectingMethod.Group Then
                            Exit For
                        End If
                    End If
                    ' Headers are counted over all indoor units of a group-connected FS unit. A
                    ' count of 0 satisfies the without-header predicate, and a count of 2
                    ' satisfies the multiple-header one.
                    If indoor.GroupType = GroupTypes.Header Then
                        headerCount += 1
                    End If
                Next
                If method = Define.FSUnitConnectingMethod.Group AndAlso topology.Invoke(headerCount) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' グループ内距離に0が混在するか判定する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ContainsGroupActualLengthOfZero() As Boolean
            ' Outdoor unit types that cannot take FS units return False without building a map.
            If Not _detail.UnitType.IsConnectableFSUnit Then Return False
            Dim mapper As New St.Controller.MapRepository(_settings, _equipment)
            Dim fsUnits As IEnumerable(Of Entity.IUnit) = _
                mapper.GetChildrenTypeEquality(_detail, Define.DataType.FSUnit, True)
            ' Unlike the model-based queries, this checks all FS units regardless of IsNewModel,
            ' and any direct child of any type with an actual length of exactly 0 gives True.
            For Each unit As Entity.FSUnitDetails In fsUnits.OfType(Of Entity.FSUnitDetails)()
                Dim children As Entity.IUnit() = mapper.GetChildren(unit, True)
                For Each child As Entity.IUnit In children
                    If child.ActualPipeLength = 0 Then
                        Return True
                    End If
                Next
            Next
            Return False
        End Function

    End Class
End Namespace
