' Draws the pipe from a parent unit's outlet to a child unit, then the child's information text,
' and in page-break mode the page number at a page-break joint. Draw builds a polyline whose shape
' depends on the parent: two points for an FSUnit, three for an outdoor unit or a 4-, 6- or 8-port
' header, and four for a Y joint. It then uses the same points for the line, the text position and
' the page-number position. GetInformationDrawPoint places text by point count alone, so the path
' builders and it must stay in step. Path points are computed in grid coordinates without the
' fixed vertical offset of 80, which is added only when lines and text positions are produced.
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports System.Drawing
Imports Midarel.St.UI
Imports Midarel.St.UI.Forms
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Graphics.Strings

Namespace Graphics.Elements.Piping
    Public Class ConnectElement
        Inherits AbstractPipingElement

#Region " 定数定義 "
        ''' <summary>
        ''' These three counts are the only polyline sizes GetInformationDrawPoint accepts; any
        ''' other count raises ArgumentException there.
        ''' </summary>
        Const StraightLinePointCount As Integer = 2
        Const LTypeLinePointCount As Integer = 3
        Const KeyTypeLinePointCount As Integer = 4
        Const KeyTypeTextStartIndex As Integer = 2

        Const FontSize As Single = 7.0F
        ''' <summary>
        ''' Every pipe segment is drawn with this width, in black.
        ''' </summary>
        Const LineWidth As Single = 1.5F            '線幅
#End Region

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseGraphics">描画オブジェクト</param>
        ''' <param name="map">空間管理オブジェクト</param>
        ''' <param name="allowPageBreak">改ページ対応ならTrue, そうでなければ False を指定してください。</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                       ByVal map As MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

        ''' <summary>
        ''' 描画実行
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <remarks></remarks>
        Public Sub Draw(ByVal parentUnit As DrawItemEntity, ByVal childUnit As DrawItemEntity, ByVal imageRect As Rectangle)
            Dim linePoints As PointCollection
            linePoints = New PointCollection(Me.GetLinePoints(parentUnit, childUnit, imageRect))

            ' Line, text and page number share one point list, so changing a path builder moves
            ' all three.
            Me.DrawConnectLine(childUnit, linePoints)
            Me.DrawInformation(childUnit, linePoints)

            ' Page numbers appear only in page-break mode; otherwise CalculatePageNumber is never
            ' called.
            If (MyBase.AllowPageBreak) Then
                Me.DrawPageNo(childUnit, linePoints)
            End If
        End Sub

        ''' <summary>
        ''' 描画点を求める
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>描画点コレクション</returns>
        ''' <remarks></remarks>
        Private Function GetLinePoints(ByVal parentUnit As DrawItemEntity, _
                                       ByVal childUnit As DrawItemEntity, _
                                       ByVal imageRect As Rectangle) As IList(Of Point)
            Dim linePoints As New PointCollection

            ' The parent's ChildrenCount selects the outlet geometry. A count of 1 means the
            ' parent is an outdoor unit or an FSUnit, 2 a Y joint, and 4, 6 or 8 a header.
            Select Case parentUnit.ChildrenCount
                Case 1      '矢印 or FSUnit
                    ' A single-child parent of any other type leaves the list empty.
                    ' DrawInformation then passes zero points to GetInformationDrawPoint, which
                    ' throws.
                    If (parentUnit.Type = DataType.Outdoor) Then
                        linePoints.AddRange(Me.GetPointToOutdoor(childUnit, imageRect))
                    ElseIf (parentUnit.Type = DataType.FSUnit) Then
                        linePoints.AddRange(Me.GetPointToFSUnit(parentUnit, _
                                                                childUnit, imageRect))
                    End If
                Case 2      'Yジョイント
                    linePoints.AddRange(Me.GetPointToYJoint(parentUnit, childUnit, imageRect))
                Case 4      '4分岐管
                    linePoints.AddRange(Me.GetPointToFourHeader(parentUnit, childUnit, imageRect))
                Case 6      '6分岐管
                    linePoints.AddRange(Me.GetPointToSixHeader(parentUnit, childUnit, imageRect))
                Case 8      '8分岐管
                    linePoints.AddRange(Me.GetPointToEightHeader(parentUnit, childUnit, imageRect))
                Case Else
                    ' Counts such as 3 or 5 have no geometry and abort the drawing.
                    Throw New Exception("Unknown ChildrenCount:" & parentUnit.ChildrenCount)
            End Select

            Return linePoints
        End Function

#Region " Drawパーツ "

        ''' <summary>
        ''' パーツの描画点取得（屋外機用）
        ''' </summary>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>描画座標配列</returns>
        ''' <remarks>屋外機は1箇所に全ての配管が集まります。</remarks>
        Private Function GetPointToOutdoor(ByVal childUnit As DrawItemEntity, ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim linePoints As New PointCollection
            ' The start point is fixed at (30, 140) whatever the parent's position, so every child
            ' of an outdoor unit begins its pipe from the same spot.
            linePoints.Add(QuarterWidth * 2, QuarterHeight * 6 - CInt(40.0))

            ' The vertical run ends at the child row's pipe height, DrawRow * 120 + 90. For
            ' DrawRow 2 that is 330.
            linePoints.Add(linePoints(0).X, (childUnit.DrawRow * GridHeight) + HarfHeight + QuarterHeight)
            ' The horizontal run stops at the child image's left edge.
            linePoints.Add(imageRect.X, linePoints(1).Y)
            Return linePoints
        End Function

        ''' <summary>
        ''' パーツの描画点取得（室外機指定）
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>室外機用描画点配列</returns>
        ''' <remarks></remarks>
        Private Function GetPointToFSUnit(ByVal parentUnit As DrawItemEntity, _
                                          ByVal childUnit As DrawItemEntity, _
                                          ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim pColumn As Integer = parentUnit.DrawColumn
            Dim pRow As Integer = parentUnit.DrawRow

            Dim cColumn As Integer = childUnit.DrawColumn
            Dim cRow As Integer = childUnit.DrawRow
            Dim linePoints As New PointCollection

            ' With parent column 1 and child row 2, the pipe goes from (105, 330) straight to
            ' (imageRect.X, 330). The parent's row plays no part, so the line stays on the child's
            ' row.
            linePoints.Add((pColumn * GridWidth) + HarfWidth _
                           + QuarterWidth, (cRow * GridHeight) + HarfHeight + QuarterHeight)
            linePoints.Add(imageRect.X, linePoints(0).Y)
            Return linePoints
        End Function

        ''' <summary>
        ''' パーツの描画点取得（Yジョイント用）
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>Yジョイント用描画座標配列</returns>
        ''' <remarks></remarks>
        Private Function GetPointToYJoint(ByVal parentUnit As DrawItemEntity, _
                                          ByVal childUnit As DrawItemEntity, _
                                          ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim pColumn As Integer = parentUnit.DrawColumn
            Dim pRow As Integer = parentUnit.DrawRow

            Dim cColumn As Integer = childUnit.DrawColumn
            Dim cRow As Integer = childUnit.DrawRow

            Dim linePoints As New PointCollection
            Dim index As Integer = childUnit.Index

            ' Index 0 is the branch that stays on the parent's row; any other index drops down to
            ' the child's row.
            If index = 0 Then
                ' For parent column 2, row 1 this start point is (165, 204), which is 6 above the
                ' row's pipe height of 210.
                linePoints.Add((pColumn * GridWidth) + HarfWidth _
                               + QuarterWidth, (pRow * GridHeight) + HarfHeight + QuarterHeight - (LineSize * 2))
                ' Runs half the column distance to the child. With child column 4 the offset is (4
                ' - 2) * 60 / 2 = 60, giving (225, 204). The vertical step below then brings the
                ' line back to 210.
                linePoints.Add(linePoints(0).X + CInt((cColumn - pColumn) * GridWidth / 2), linePoints(0).Y)
                linePoints.Add(linePoints(1).X, linePoints(0).Y + (LineSize * 2))
                linePoints.Add(imageRect.X, linePoints(2).Y)
            Else
                ' The second branch starts 3 below the row's pipe height. For parent row 1 that is
                ' 213, so it clears the index-0 branch drawn 6 above.
                linePoints.Add((pColumn * GridWidth) + HarfWidth _
                               + QuarterWidth, (pRow * GridHeight) + HarfHeight + LineSize + QuarterHeight)
                ' The horizontal jog is GridWidth / 6 = 10 before the line drops to the child's
                ' row.
                linePoints.Add(CInt(linePoints(0).X + (GridWidth / 6)), linePoints(0).Y)
                linePoints.Add(linePoints(1).X, (cRow * GridHeight) + HarfHeight + QuarterHeight)
                linePoints.Add(imageRect.X, linePoints(2).Y)
            End If

            Return linePoints
        End Function
        ''' <summary>
        ''' パーツの描画点取得（4口用）
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>4口用描画座標配列</returns>
        ''' <remarks></remarks>
        Private Function GetPointToFourHeader(ByVal parentUnit As DrawItemEntity, _
                                              ByVal childUnit As DrawItemEntity, _
                                              ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim pColumn As Integer = parentUnit.DrawColumn
            Dim pRow As Integer = parentUnit.DrawRow
            Dim cColumn As Integer = childUnit.DrawColumn
            Dim cRow As Integer = childUnit.DrawRow

            Dim linePoints As New PointCollection

            ' The four outlets sit at +9, +3, -3 and -9 from the parent's pipe column (pColumn *
            ' 60 + 45). With pColumn 2 and pRow 1, Index 0 starts at (174, 210). Index must be 0
            ' to 3, because the next step reads linePoints(0).
            Select Case childUnit.Index
                Case 0
                    linePoints.Add(CInt((pColumn * GridWidth) + HarfWidth + (LineSize * 3) _
                                   + QuarterWidth), CInt((pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight))
                Case 1
                    linePoints.Add(CInt((pColumn * GridWidth) + HarfWidth + (LineSize * 1) _
                                   + QuarterWidth), CInt((pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight))
                Case 2
                    linePoints.Add(CInt((pColumn * GridWidth) + HarfWidth - (LineSize * 1) _
                                   + QuarterWidth), CInt((pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight))
                Case 3
                    linePoints.Add(CInt((pColumn * GridWidth) + HarfWidth - (LineSize * 3) _
                                   + QuarterWidth), CInt((pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight))
            End Select

            ' All header paths continue the same way: straight down to the child row's pipe
            ' height, then across to the image.
            linePoints.Add(linePoints(0).X, (cRow * GridHeight) _
                           + HarfHeight + QuarterHeight)
            linePoints.Add(imageRect.X, linePoints(1).Y)

            Return linePoints
        End Function

        ''' <summary>
        ''' パーツの描画点取得（6口用）
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>6口用描画座標配列</returns>
        ''' <remarks></remarks>
        Private Function GetPointToSixHeader(ByVal parentUnit As DrawItemEntity, _
                                             ByVal childUnit As DrawItemEntity, _
                                             ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim pColumn As Integer = parentUnit.DrawColumn
            Dim pRow As Integer = parentUnit.DrawRow
            Dim cColumn As Integer = childUnit.DrawColumn
            Dim cRow As Integer = childUnit.DrawRow

            Dim linePoints As New PointCollection
            ' The six outlets are offset +15, +9, +3, -3, -9 and -15 from the parent's pipe
            ' column, 6 apart. Index must be 0 to 5.
            Select Case childUnit.Index
                Case 0
                    '機器から先頭にラインを描いて折れ線の始まり。
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 5) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 1
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 3) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 2
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 1) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 3
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 1) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 4
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 3) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 5
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 5) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)

            End Select

            linePoints.Add(linePoints(0).X, (cRow * GridHeight) + HarfHeight + QuarterHeight)
            linePoints.Add(imageRect.X, linePoints(1).Y)

            Return linePoints
        End Function
        ''' <summary>
        ''' パーツの描画点取得（8口用）
        ''' </summary>
        ''' <param name="parentUnit"></param>
        ''' <param name="childUnit"></param>
        ''' <param name="imageRect"></param>
        ''' <returns>8口用描画座標配列</returns>
        ''' <remarks></remarks>
        Private Function GetPointToEightHeader(ByVal parentUnit As DrawItemEntity, _
                                               ByVal childUnit As DrawItemEntity, _
                                               ByVal imageRect As Rectangle) As IEnumerable(Of Point)
            Dim pColumn As Integer = parentUnit.DrawColumn
            Dim pRow As Integer = parentUnit.DrawRow
            Dim cColumn As Integer = childUnit.DrawColumn
            Dim cRow As Integer = childUnit.DrawRow

            Dim linePoints As New PointCollection
            ' The eight outlets are offset +15, +9, +3, -3, -9, -15, -21 and -27 from the parent's
            ' pipe column; Index 3 is written as LineSize * -1, which is -3. Index must be 0 to 7.
            Select Case childUnit.Index
                Case 0
                    '機器から先頭にラインを描いて折れ線の始まり。
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 5) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 1
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 3) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 2
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * 1) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 3
                    linePoints.Add((pColumn * GridWidth) + HarfWidth + (LineSize * -1) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 4
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 3) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 5
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 5) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 6
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 7) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)
                Case 7
                    linePoints.Add((pColumn * GridWidth) + HarfWidth - (LineSize * 9) _
                                   + QuarterWidth, (pRow * GridHeight) + HarfHeight _
                                   + QuarterHeight)

            End Select

            linePoints.Add(linePoints(0).X, (cRow * GridHeight) + HarfHeight + QuarterHeight)
            linePoints.Add(imageRect.X, linePoints(1).Y)

            Return linePoints
        End Function
#End Region

#Region " 描画処理 "

        ''' <summary>
        ''' 接続線描画
        ''' </summary>
        ''' <param name="linePoints"></param>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawConnectLine(ByVal unit As DrawItemEntity, _
                                    ByVal linePoints As IList(Of Point))
            ' Decided once per pipe, because every segment receives the same tag choice.
            Dim isPageMaker As Boolean = Me.IsPageMakerUnit(unit)

            ' n points give n - 1 segments. An empty or one-point list draws nothing and sets no
            ' tag.
            For i As Integer = 0 To linePoints.Count - 2
                ' The 80 added to both ends shifts the path into the same vertical frame as the
                ' unit images, whose rectangles already include it.
                Me.DrawLine(linePoints(i).X, linePoints(i).Y + 80, _
                           linePoints(i + 1).X, (linePoints(i + 1).Y + 80), LineWidth, _
                           ColorTranslator.ToHtml(Color.Black))

                ' A page-break joint's pipe is tagged with its parent's page-top key, not its own;
                ' every other pipe carries the child's own tag.
                If (isPageMaker) Then
                    Me.SetTagForSearch(unit.Parent)
                Else
                    Me.SetTagForSearch(unit)
                End If
            Next

        End Sub

        ''' <summary>
        ''' 情報テキスト描画
        ''' </summary>
        ''' <param name="unit">対象ユニット</param>
        ''' <param name="linePoints">配管点</param>
        ''' <remarks></remarks>
        Private Sub DrawInformation(ByVal unit As DrawItemEntity, ByVal linePoints As IList(Of Point))
            ' Children of an outdoor unit get no text here, so the three-point text case is
            ' reached only through headers.
            If (unit.Parent.Type <> DataType.Outdoor) Then

                Dim infoPoint As Point = Me.GetInformationDrawPoint(unit, linePoints)

                '描画文字出力列データ取得
                Dim factory As New GeneratorFactory()
                Dim generator As AbstractStringsGenerator
                ' The generator is chosen from the child's DrawUnit and the current Settings; it
                ' produces the text lines for the "pp" request.
                generator = factory.Create(unit.DrawUnit, unit, Me.Settings)
                Dim addY As Integer = 0                             '改行

                ' Text of a page-break joint is tagged under its parent, matching the tagging of
                ' its pipe segments.
                Dim targetUnit As DrawItemEntity = If(Me.IsPageMakerUnit(unit), unit.Parent, unit)
                For Each appearance As StringAppearance In generator.Generate("pp")
                    Me.DrawText(String.Empty, appearance.Text, infoPoint.X, (infoPoint.Y + addY), FontSize, appearance.ForeColor, _
                                False, False, DesignDraw.ObjectHAlignments.Left)
                    If (unit.Type = DataType.Joint) Then
                        ' Joints also get a hotspot after each text line, keyed like the image
                        ' hotspots in SetImageTagForSearch.
                        Me.SetHotSpot(unit.Key, CType(DirectCast(unit.Type, DataType), Object), True)
                    End If
                    Me.SetTagForSearch(targetUnit)
                    ' Consecutive text lines are 9 apart at font size 7.
                    addY += 9
                Next

            End If
        End Sub

        Private Sub DrawPageNo(ByVal unit As DrawItemEntity, _
                               ByVal linePoints As IList(Of Point))
            '改ページの開始地点の場合、改ページNoの描画

            If (Me.IsPageMakerUnit(unit)) Then
                ' Throws InvalidOperationException if the joint is not among its top unit's marker
                ' units.
                Dim pageNumber As Integer = Me.CalculatePageNumber(unit)
                Dim drawPoint As New Point()
                ' The number sits left of and above the pipe's end. If the last point is (200,
                ' 330), it is drawn at (188, 392), which is 330 + 80 - 18.
                drawPoint.X = linePoints(linePoints.Count - 1).X - LineSize * 4
                drawPoint.Y = linePoints(linePoints.Count - 1).Y + 80 - LineSize * 6

                ' The same number is drawn twice at one spot, once tagged with the joint's
                ' page-top key and once with its parent's, so it is found under either page.
                Me.DrawText(pageNumber.ToString, drawPoint.X, drawPoint.Y, 11.0F, Color.OrangeRed, Me.CreateTagForSearch(unit))
                Me.DrawText(pageNumber.ToString, drawPoint.X, drawPoint.Y, 11.0F, Color.OrangeRed, Me.CreateTagForSearch(unit.Parent))
            End If
        End Sub

        ''' <summary>
        ''' 情報描画点取得
        ''' </summary>
        ''' <param name="unit">対象ユニット</param>
        ''' <param name="linePoints">機器から接続線の座標集合</param>
        ''' <returns>描画座標</returns>
        ''' <remarks></remarks>
        Private Function GetInformationDrawPoint(ByVal unit As DrawItemEntity, _
                                                 ByVal linePoints As IList(Of Point)) As Point
            Dim infoPoint As Point

            ' Text placement is chosen purely by how many points the path has.
            Select Case linePoints.Count
                Case StraightLinePointCount
                    ' For a straight FSUnit pipe ending at Y 330, text starts at the pipe's first
                    ' X with Y = 330 - 42 + 80 = 368.
                    infoPoint = New Point(linePoints(0).X, linePoints(linePoints.Count - 1).Y _
                                          - (LineSize * 14) + 80)
                Case LTypeLinePointCount

                    ' For headers, text starts 6 right of the outlet and 69 above the pipe's end
                    ' before the 80 shift. An end at Y 450 gives 461.
                    infoPoint = New Point(CInt(linePoints(0).X + (LineSize * 2)), linePoints(linePoints.Count - 1).Y _
                                          - HarfHeight - (LineSize * 3) + 80)
                Case KeyTypeLinePointCount
                    ' A Y-joint child with a positive OffsetColumn on branch 0 gets its text 12
                    ' right of the start, at the same height as the straight case.
                    If (unit.DrawUnit.OffsetColumn > 0) AndAlso (unit.Index = 0) Then
                        infoPoint = New Point(CInt(linePoints(0).X + (LineSize * 4)), linePoints(linePoints.Count - 1).Y _
                                              - (LineSize * 14) + 80)
                    ElseIf (linePoints(linePoints.Count - 1).Y - linePoints(0).Y) < GridWidth Then
                        '配管分岐はOffsetColumn = 1（１グリッド分離れている）の配管なので、配管の長さが６０未満の場合（=BezierVの色バグ回避）。
                        infoPoint = New Point(linePoints(0).X, linePoints(linePoints.Count - 1).Y _
                                              - (LineSize * 14) + 80)
                    Else
                        ' A long Y-joint drop puts the text beside the third point, 6 to its right
                        ' and 75 above it before the 80 shift.
                        infoPoint = New Point(CInt(linePoints(2).X + (LineSize * 2)), linePoints(2).Y _
                                              - HarfHeight - (LineSize * 5) + 80)
                    End If
                Case Else
                    ' Also raised for the empty list left by an unexpected single-child parent
                    ' type.
                    Throw New ArgumentException("生成パターンにない点のコレクションです。", "linePoints")
            End Select

            Return infoPoint
        End Function
#End Region
    End Class
End Namespace
