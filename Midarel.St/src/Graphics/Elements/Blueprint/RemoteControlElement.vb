' Draws the remote-control part of an indoor unit on a blueprint: the controller images beside the
' unit with their names, then the wiring or wireless-wave figures for controllers 1 and 2. Draw
' places the images first and the wiring second, and both take the unit, the ordered list of
' indoor draw items and the unit's bounds. Wiring comes from blueprint templates fetched through
' _drawing. Their coordinates are relative to the unit's bottom-right corner and are moved there
' at the end of each GetRemocon method. Header and follower wiring looks up neighbours in the
' ordered list and image positions in _status, and numbers each split line by counting the groups
' drawn earlier in the list.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Blueprint

    Public Class RemoteControlElement
        Inherits AbstractElement

        ''' <summary>
        ''' Font size passed to DrawText for the controller names under each image.
        ''' </summary>
        Const FontSize As Single = 12

        ''' <summary>
        ''' Source of the named, indexed blueprint template collections: wireless waves, remote
        ''' lines, and header and follower lines and texts.
        ''' </summary>
        Dim _drawing As DrawingEntity
        ''' <summary>
        ''' Shared drawing state: the image positions of already placed indoor units and the
        ''' previously drawn indoor unit, both read by the header and follower wiring.
        ''' </summary>
        Dim _status As BluePrintStatus

        ''' <summary>
        ''' Scale applied to an image's pixel size before it is cut to a third: 1 for raster output
        ''' and 2 for any other format, so a 60 by 30 image becomes a 20 by 10 box for raster and 40
        ''' by 20 otherwise.
        ''' </summary>
        Private ReadOnly Property Magnification As Double
            Get
                Select Case ImageFormat
                    Case St.ImageFormat.Raster
                        Return 1
                    Case Else
                        Return 2
                End Select
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal drawing As DrawingEntity, ByVal status As BluePrintStatus)
            MyBase.New(baseGraphics)

            _drawing = drawing
            _status = status
        End Sub

#Region "Drawing"

        ''' <summary>
        ''' Places the controller images first and the wiring second, both against the same indoor
        ''' bounds.
        ''' </summary>
        Public Sub Draw(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal baseIndoorBounds As Rectangle)
            DrawImage(unit, indoorList, baseIndoorBounds)
            DrawConnectImage(unit, indoorList, baseIndoorBounds)
        End Sub

        Private Sub DrawImage(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal baseIndoorBounds As Rectangle)

            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            ' A non-follower unit without a first controller number gets no images; followers pass
            ' this check but skip the image block below, so they never get images here.
            If indoor.GroupType <> GroupTypes.Followor AndAlso indoor.RemoteControl1No = 0 Then Exit Sub

            ' Horizontal pitch between the two controller images.
            Dim space As Integer = 84
            If indoor.GroupType <> GroupTypes.Followor Then
                ' Index 0 is controller 1 and index 1 is controller 2; an empty image name skips
                ' that slot without shifting the other.
                Dim images() As String = New String() {indoor.RemoteControl1Image(ImageFormat), indoor.RemoteControl2Image(ImageFormat)}
                Dim names() As String = New String() {indoor.RemoteControl1Name, indoor.RemoteControl2Name}
                Dim i As Integer

                For i = 0 To images.Length - 1
                    If Not String.IsNullOrEmpty(images(i)) Then
                        Using reader As New ImageReader(System.IO.Path.Combine(ImageDirectory, images(i)))
                            Dim img As Drawing.Image = reader.ReadImage
                            Dim imageSize As Size = New Size(Convert.ToInt32(img.Width * Magnification), Convert.ToInt32(img.Height * Magnification))
                            Dim rect As New Rectangle
                            rect.Width = Convert.ToInt32(imageSize.Width / 3)
                            rect.Height = Convert.ToInt32(imageSize.Height / 3)
                            ' Controller 1 is right-aligned to the unit's right edge, and
                            ' controller 2's left edge sits 84 left of that edge: with a 20-wide
                            ' box, i = 0 gives Right - 20 and i = 1 gives Right - (64 + 20) =
                            ' Right - 84.
                            rect.X = baseIndoorBounds.Right - ((i * (space - rect.Width)) + rect.Width)
                            ' Same top as CalculateImageTop, which the wiring stretch also aims
                            ' at, so the lines end on the image.
                            rect.Y = CalculateImageTop(baseIndoorBounds)
                            ' Key made of RC1 or RC2 and the unit's draw key, shared by the image
                            ' and its label.
                            Dim drawKey As String = String.Format("RC{0}{1}", i + 1, indoor.DrawKey)
                            DrawUnitImage(img, drawKey, rect)
                            ' The label starts 36 below the image, and controller 2's label sits a
                            ' further 16 lower so the two names do not share a line.
                            DrawText(drawKey, names(i), rect.X, rect.Bottom + i * 16 + 36, FontSize, True, False, DesignDraw.ObjectHAlignments.Left)
                        End Using
                    End If
                Next i
            End If

        End Sub

        ''' <summary>
        ''' Collects the wiring of both controllers into one collection and draws it with a single
        ''' DrawDesign call.
        ''' </summary>
        Private Sub DrawConnectImage(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal baseIndoorBounds As Rectangle)
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            Dim designs As New DesignCollection()
            'RC①の配線
            If indoor.IsRemoteControl1 OrElse indoor.GroupType <> GroupTypes.Individual Then
                ' Controller 1 wiring is built for any header or follower even without the
                ' controller-1 flag, but for an individual unit only when that flag is set.
                designs.AddRange(GetRemocon1Design(unit, indoorList, baseIndoorBounds))
            End If

            'RC②の配線
            If indoor.GroupType <> GroupTypes.Followor AndAlso indoor.IsRemoteControl2 Then
                ' Controller 2 wiring needs its flag and is never built for a follower.
                designs.AddRange(GetRemocon2Design(unit, baseIndoorBounds))
            End If

            DrawDesign(designs)
        End Sub

#Region "RC1"

        ''' <summary>
        ''' Builds controller 1 as template-relative figures: the wireless wave when the controller
        ''' is wireless, plus, when wiring output is on, the line set chosen by group type.
        ''' Everything is then moved to the unit's bottom-right corner.
        ''' </summary>
        Private Function GetRemocon1Design(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal baseIndoorBounds As Rectangle) As DesignCollection
            Dim result As New DesignCollection
            Dim offsetPoint As New Point(baseIndoorBounds.Right, baseIndoorBounds.Bottom)
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)

            ' Wave and wiring are independent, so a wireless header or follower gets both the wave
            ' and its group lines.
            If indoor.RemoteControl1Wireless Then
                Dim waveDesigns As DesignCollection = _drawing.GetBlueprintCollection("WirelessWave", 1, True)
                result.AddRange(waveDesigns.Clone())
            End If

            If Settings.OptionSetting.IsOutputWiring Then
                Dim designs As DesignCollection
                Select Case indoor.GroupType
                    Case GroupTypes.Individual
                        If Not indoor.RemoteControl1Wireless Then
                            ' A wired individual unit uses the plain remote line; a wireless one
                            ' gets an empty set, so only the wave remains.
                            designs = GetIndividualDesign.Clone
                        Else
                            designs = New Midarel.St.Entity.DesignCollection
                        End If
                    Case GroupTypes.Header
                        designs = GetHeaderDesign(unit, indoorList, offsetPoint).Clone
                    Case GroupTypes.Followor
                        designs = GetFolloworDesign(unit, indoorList, offsetPoint).Clone
                    Case Else
                        ' Any group type other than the three handled here is rejected with an
                        ' exception.
                        Throw New InvalidOperationException("存在しないグループが指定されました。")
                End Select
                ' Lengthens the vertical line and moves the other figures so the wiring reaches
                ' the controller image top.
                StretchToReachImage(designs, baseIndoorBounds, 1)
                result.AddRange(designs)
            End If

            ' Converts the template coordinates, which are relative to the bottom-right of the
            ' unit bounds, into drawing coordinates.
            result.Offset(offsetPoint.X, offsetPoint.Y)

            Return result
        End Function

#End Region

#Region "RC2"

        ''' <summary>
        ''' Controller 2 gets either its wave or, with wiring output on, its own remote line, never
        ''' both; the line is moved as a whole rather than stretched.
        ''' </summary>
        Private Function GetRemocon2Design(ByVal unit As DrawItemEntity, ByVal baseIndoorBounds As Rectangle) As DesignCollection
            Dim result As New DesignCollection
            Dim offsetPoint As New Point(baseIndoorBounds.Right, baseIndoorBounds.Bottom)
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            If indoor.RemoteControl2Wireless Then
                Dim waveDesigns As DesignCollection = _drawing.GetBlueprintCollection("WirelessWave", 2, True)
                result.AddRange(waveDesigns.Clone())
            ElseIf Settings.OptionSetting.IsOutputWiring Then
                Dim designs As DesignCollection = _drawing.GetBlueprintCollection("RemoteLine", 2, True)
                result.AddRange(designs.Clone())
                StretchToReachImage(result, baseIndoorBounds, 2)
            End If

            result.Offset(offsetPoint.X, offsetPoint.Y)

            Return result
        End Function

#End Region

#Region "個別操作"

        ''' <summary>
        ''' Template of the individual remote line; GetMoveLength also measures against it.
        ''' </summary>
        Private Function GetIndividualDesign() As DesignCollection
            Return _drawing.GetBlueprintCollection("RemoteLine", 1, True)
        End Function

#End Region

#Region "ヘッダー操作"

        ''' <summary>
        ''' Header wiring: an optional wired controller line and the header line. When a follower of
        ''' this header appears earlier in the list, it also adds a pair of numbered labels at both
        ''' ends of the split line.
        ''' </summary>
        Private Function GetHeaderDesign(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal offsetPoint As Point) As DesignCollection
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            Dim designs As New DesignCollection

            If indoor.IsRemoteControl1 AndAlso Not indoor.RemoteControl1Wireless Then
                designs.AddRange(_drawing.GetBlueprintCollection("RemoteLine", 1, True))
            End If

            designs.AddRange(_drawing.GetBlueprintCollection("HeaderLine", True))

            Dim followor As IndoorDetails = Nothing
            ' There is no Exit For, so the match kept is the earliest follower in the list, the
            ' one with the lowest index, whose parent is this header.
            For i As Integer = indoorList.IndexOf(unit) - 1 To 0 Step -1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.GroupType = GroupTypes.Followor AndAlso _
                    beforeIndoor.ParentID = indoor.No Then
                    followor = beforeIndoor
                End If
            Next
            If followor IsNot Nothing Then
                ' Only the first HeaderText template is used, as the pattern for both labels.
                Dim originDesign As DesignEntity = _drawing.GetBlueprintCollection("HeaderText", True)(0)
                Dim followorPosition As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(followor.No)
                Dim headerPosition As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(indoor.No)
                Dim points As New PointCollection
                ' Each point holds an absolute X and a vertical shift. The first label goes 40
                ' left of the follower image and moves up by headerY minus followerY; the second
                ' goes 40 right of this unit's corner at the template height.
                points.Add(followorPosition.X - 40, headerPosition.Y - followorPosition.Y)
                points.Add(offsetPoint.X + 40, 0)
                Dim lineNo As Integer = GetHeaderLineNo(unit, indoorList)
                For Each pt As Point In points
                    Dim design As DesignEntity = originDesign.Clone
                    ' Subtracting offsetPoint.X cancels the later Offset, so the final left is
                    ' pt.X + 8: a follower at X 300 gives 268, and a header corner at 700 gives
                    ' 748.
                    design.Left = pt.X - offsetPoint.X + 8
                    design.Right = design.Left
                    ' Top equals Bottom and Left equals Right, so each label is anchored to a
                    ' single point.
                    design.Top -= pt.Y
                    design.Bottom = design.Top
                    design.Text = lineNo.ToString
                    designs.Add(design)
                Next
            End If

            Return designs
        End Function

#End Region

#Region "フォロワー操作"

        ''' <summary>
        ''' Follower wiring: a FolloworLine 0 segment back toward the group, numbered labels when
        ''' the previously drawn unit is unrelated, and a FolloworLine 1 segment onward when a later
        ''' sibling exists.
        ''' </summary>
        Private Function GetFolloworDesign(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity), ByVal offsetPoint As Point) As DesignCollection
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            Dim designs As New DesignCollection

            '前の"フォロワー"を検索
            Dim followor As IndoorDetails = Nothing
            ' The nearest earlier sibling follower is preferred and the parent header is the
            ' fallback; with neither, no labels are added.
            For i As Integer = indoorList.IndexOf(unit) - 1 To 0 Step -1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.GroupType = GroupTypes.Followor AndAlso _
                    beforeIndoor.ParentID = indoor.ParentID Then
                    followor = beforeIndoor
                    Exit For
                End If
            Next
            '前の"フォロワー"がいなければ、前の"ヘッダー"を検索
            If followor Is Nothing Then
                For i As Integer = indoorList.IndexOf(unit) - 1 To 0 Step -1
                    Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                    If beforeIndoor.GroupType = GroupTypes.Header AndAlso _
                        beforeIndoor.No = indoor.ParentID Then
                        followor = beforeIndoor
                        Exit For
                    End If
                Next
            End If

            '後にほかの"フォロワー"が描画されるか判断用
            Dim hasNext As Boolean = False
            ' hasNext is True when any later item is a follower with the same parent.
            For i As Integer = indoorList.IndexOf(unit) + 1 To indoorList.Count - 1
                Dim afterIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If afterIndoor.GroupType = GroupTypes.Followor AndAlso _
                  afterIndoor.ParentID = indoor.ParentID Then
                    hasNext = True
                    Exit For
                End If
            Next

            ' PrevIndoor comes from the shared status; when it is Nothing, only the plain back
            ' segment is drawn.
            If _status.PrevIndoor IsNot Nothing Then
                '前にほかの室内機が描画された場合

                If _status.PrevIndoor.IsParentChildRelationship(indoor) Then
                    '前に室内機に親子関係がある場合

                    Dim prevPosition As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(_status.PrevIndoor.No)
                    For Each design As DesignEntity In _drawing.GetBlueprintCollection("FolloworLine", 0, True)
                        Dim cloneDesign As DesignEntity = design.Clone
                        ' When a related previous unit lies to the left, horizontal segments start
                        ' 8 past its image's right edge, so the line spans the gap; other
                        ' rotations, and units to the right, keep the template position.
                        If prevPosition.X < offsetPoint.X AndAlso cloneDesign.Rotation = 0 Then
                            cloneDesign.Left = prevPosition.X + prevPosition.Width - offsetPoint.X + 8
                        End If
                        designs.Add(cloneDesign)
                    Next
                Else
                    '前に室内機に親子関係がない場合

                    designs.AddRange(_drawing.GetBlueprintCollection("FolloworLine", 0, True))

                    ' Reached when the previously drawn unit is unrelated; the line to the found
                    ' group member is split, and both ends get the same number.
                    If followor IsNot Nothing Then
                        '前に表示されている室内機との間に別グループの室内機がある場合

                        Dim originDesign As DesignEntity = _drawing.GetBlueprintCollection("FolloworText", True)(0)
                        Dim followorPosition As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(followor.No)
                        Dim indoorPosition As ImagePositionEntity = _status.IndoorImagePositions.GetImagePosition(indoor.No)
                        Dim space As Integer = 84
                        Dim points As New PointCollection
                        ' The final lefts are followor X + 92 and this corner - 92, so X values of
                        ' 300 and 700 give 392 and 608; the first label also moves up by indoorY
                        ' minus followorY.
                        points.Add(followorPosition.X + space, indoorPosition.Y - followorPosition.Y)
                        points.Add(offsetPoint.X - space - 16, 0)
                        Dim lineNo As Integer = GetFollowerLineNo(unit, indoorList)
                        For Each pt As Point In points
                            Dim design As DesignEntity = originDesign.Clone
                            design.Left = pt.X - offsetPoint.X + 8
                            design.Right = design.Left
                            design.Top -= pt.Y
                            design.Bottom = design.Top
                            design.Text = lineNo.ToString
                            designs.Add(design)
                        Next
                    End If
                End If
            Else
                '前にほかの室内機が描画されていない場合

                designs.AddRange(_drawing.GetBlueprintCollection("FolloworLine", 0, True))
            End If

            If hasNext Then
                designs.AddRange(_drawing.GetBlueprintCollection("FolloworLine", 1, True))
            End If

            Return designs
        End Function

#End Region

#Region "行番号"

        ''' <summary>
        ''' Starts at 1 and adds, for every header earlier in the list, how many of its followers
        ''' are split from their neighbours: earlier headers with 2 and 0 split followers give 3.
        ''' </summary>
        Private Function GetHeaderLineNo(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity)) As Integer
            Dim lineNo As Integer = 1
            For i As Integer = indoorList.IndexOf(unit) - 1 To 0 Step -1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.GroupType = GroupTypes.Header Then
                    lineNo += GetDividedLineCount(beforeIndoor.Followors, indoorList)
                End If
            Next
            Return lineNo
        End Function

        ''' <summary>
        ''' A follower's number is its parent header's number plus one for each earlier sibling
        ''' follower that is split on either side; with no parent header in the list, it starts from
        ''' 1.
        ''' </summary>
        Private Function GetFollowerLineNo(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity)) As Integer
            Dim lineNo As Integer = 1
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)

            '親のヘッダーまでの行数をカウント
            For i As Integer = 0 To indoorList.Count - 1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.GroupType = GroupTypes.Header AndAlso _
                    beforeIndoor.No = indoor.ParentID Then
                    lineNo = GetHeaderLineNo(indoorList(i), indoorList)
                    Exit For
                End If
            Next

            '同じ親を持つフォロワーの行数をカウント
            For i As Integer = indoorList.IndexOf(unit) - 1 To 0 Step -1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.GroupType = GroupTypes.Followor AndAlso _
                    beforeIndoor.ParentID = indoor.ParentID Then
                    ' Looks the sibling up by No to get its draw item for the split checks.
                    Dim beforeDrawUnit As DrawItemEntity = GetIndoorDrawItem(beforeIndoor.No, indoorList)
                    If IsDividedPreviousLine(beforeDrawUnit, indoorList) OrElse _
                        IsDividedNextLine(beforeDrawUnit, indoorList) Then
                        lineNo += 1
                    End If
                End If
            Next

            Return lineNo
        End Function

        ''' <summary>
        ''' Counts the given followers whose draw item is split before or after; each draw item with
        ''' a matching No is counted separately.
        ''' </summary>
        Private Function GetDividedLineCount(ByVal followers As IEnumerable(Of Midarel.Entity.IndoorSetting), ByVal indoorList As List(Of DrawItemEntity)) As Integer
            '指定のフォロワーと別のフォロワーにまたがる線の数をカウント
            Dim result As Integer = 0
            For Each follower As Midarel.Entity.IndoorSetting In followers
                For Each beforeDrawUnit As DrawItemEntity In indoorList
                    If beforeDrawUnit.No = follower.No Then
                        If IsDividedPreviousLine(beforeDrawUnit, indoorList) OrElse _
                            IsDividedNextLine(beforeDrawUnit, indoorList) Then
                            result += 1
                        End If
                    End If
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' Scans back for the nearest parent or sibling follower and returns True when it is not
        ''' directly adjacent. In [H, X, F], with X from another group, F is split from H; the
        ''' result is also True when no match is found.
        ''' </summary>
        Private Function IsDividedPreviousLine(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity)) As Boolean
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            Dim currentIndex As Integer = indoorList.IndexOf(unit) - 1
            For i As Integer = currentIndex To 0 Step -1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.No = indoor.ParentID OrElse _
                    (beforeIndoor.GroupType = GroupTypes.Followor AndAlso _
                      beforeIndoor.ParentID = indoor.ParentID) Then
                    ' currentIndex is the slot just before the unit, so a match there means the
                    ' two are adjacent.
                    Return i <> currentIndex
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Forward counterpart of the backward scan, but it returns False when no parent or sibling
        ''' follows.
        ''' </summary>
        Private Function IsDividedNextLine(ByVal unit As DrawItemEntity, ByVal indoorList As List(Of DrawItemEntity)) As Boolean
            Dim indoor As IndoorDetails = DirectCast(unit.DrawUnit, IndoorDetails)
            Dim currentIndex As Integer = indoorList.IndexOf(unit) + 1
            For i As Integer = currentIndex To indoorList.Count - 1
                Dim beforeIndoor As IndoorDetails = DirectCast(indoorList(i).DrawUnit, IndoorDetails)
                If beforeIndoor.No = indoor.ParentID OrElse _
                    (beforeIndoor.GroupType = GroupTypes.Followor AndAlso _
                      beforeIndoor.ParentID = indoor.ParentID) Then
                    Return i <> currentIndex
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the first draw item whose No matches, or Nothing.
        ''' </summary>
        Private Function GetIndoorDrawItem(ByVal no As Integer, ByVal indoorList As List(Of DrawItemEntity)) As DrawItemEntity
            For Each indoor As DrawItemEntity In indoorList
                If indoor.No = no Then
                    Return indoor
                End If
            Next
            Return Nothing
        End Function

#End Region

#Region "Pointによる図面要素の移動"

        ''' <summary>
        ''' The image top is 82 below the unit's top edge; DrawImage and GetMoveLength both use this
        ''' value.
        ''' </summary>
        Private Function CalculateImageTop(ByVal baseIndoorBounds As Rectangle) As Integer
            Return baseIndoorBounds.Top + 82
        End Function

        ''' <summary>
        ''' Distance from the end of the first vertical line in the individual remote line template
        ''' to the image top; 0 when the template has no vertical line.
        ''' </summary>
        Private Function GetMoveLength(ByVal baseIndoorBounds As Rectangle) As Integer
            For Each design As DesignEntity In GetIndividualDesign()
                If IsVerticalLine(design) Then
                    ' design.Bottom is relative to the unit bottom, so adding the two gives the
                    ' absolute end: Top 100, Bottom 150 and a line ending at 10 give 182 - 160 =
                    ' 22.
                    Return CalculateImageTop(baseIndoorBounds) - (design.Bottom + baseIndoorBounds.Bottom)
                End If
            Next
            Return 0
        End Function

        ''' <summary>
        ''' For controller 1, vertical lines keep their start and grow by the distance while every
        ''' other figure moves down by it; for controller 2, every figure moves. A zero distance
        ''' changes nothing.
        ''' </summary>
        Private Sub StretchToReachImage(ByVal targetDesigns As DesignCollection, ByVal baseIndoorBounds As Rectangle, ByVal remoconNo As Integer)
            Dim moveLength As Integer = GetMoveLength(baseIndoorBounds)
            If moveLength = 0 Then
                Exit Sub
            End If
            For Each design As DesignEntity In targetDesigns
                If remoconNo = 1 AndAlso IsVerticalLine(design) Then
                    design.Bottom += moveLength
                ElseIf remoconNo = 2 OrElse Not IsVerticalLine(design) Then
                    design.Offset(0, moveLength)
                End If
            Next
        End Sub

        ''' <summary>
        ''' A vertical line is a type 1 design rotated 90 or 270.
        ''' </summary>
        Private Function IsVerticalLine(ByVal design As DesignEntity) As Boolean
            Return design.Type = 1 AndAlso _
              (design.Rotation = 90 OrElse design.Rotation = 270)
        End Function

#End Region

#End Region

    End Class

End Namespace
