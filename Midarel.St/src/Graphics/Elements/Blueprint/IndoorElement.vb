' Draws one indoor unit onto a blueprint: its scaled image, an optional supply terminal label,
' lines of information text, and the electric, wiring and FS unit line designs that link it to
' neighbouring units. Draw looks up the unit's image position in the shared status, then calls
' DrawImage, DrawConnectLine, DrawFSUnitLine and DrawFSUnitPowerLine in that order. DrawImage
' writes the scaled size back into that image position object, which the later steps receive. Line
' designs come from the drawing's blueprint collections by id and optional layer. Some are kept
' relative to the unit and drawn before OffsetObject; others are built with page coordinates
' already added.
Imports System.Runtime.InteropServices
Imports WELRONEX.MetaDraw
Imports WELRONEX.MetaDraw.Types

Namespace Graphics.Elements.Blueprint
    Partial Public Class IndoorElement
        Inherits AbstractElement

        ''' <summary>
        ''' Upper limit passed to CalculateFitFontSize for each information line, which may shrink
        ''' the text to fit the 168 width.
        ''' </summary>
        Private Const KwInformationFontSize As Single = 11
        Private Const BtuInformationFontSize As Single = 8

        ''' <summary>
        ''' Point size of the supply terminal label drawn by DrawSupplyTerminal.
        ''' </summary>
        Private Const SupplyFontSize as Single = 14

        ''' <summary>
        ''' Source of every blueprint design collection, looked up by id, with or without a layer
        ''' number.
        ''' </summary>
        Private _drawing As Entity.DrawingEntity
        ''' <summary>
        ''' Shared layout state: indoor and FS unit image positions, row and column counts, and the
        ''' next indoor. DrawImage writes sizes back into its positions.
        ''' </summary>
        Private _status As BluePrintStatus
        ''' <summary>
        ''' Only Height is used, as the divisor that turns a Y coordinate into a sheet index in the
        ''' section designs.
        ''' </summary>
        Private _pageSize As Size

        Public Property CapacityUnit As CapacityUnits

        ''' <summary>
        ''' Fixed 84 added into the bottom end of the electric section line in
        ''' GetElectricToSectionDesign.
        ''' </summary>
        Private ReadOnly Property OffsetHalf As Integer
            Get
                Return Convert.ToInt32(84.0)
            End Get
        End Property

        ''' <summary>
        ''' Image scale: raster images are drawn at half size, others at 1.125. A 160-wide image
        ''' becomes 80 as raster and 180 as vector.
        ''' </summary>
        Private ReadOnly Property Magnification As Double
            Get
                If Me.ImageFormat = ImageFormat.Raster Then Return 0.5
                Return 1.125
            End Get
        End Property

        Public Sub New(baseGraphics As IDesignGraphics, drawing As Entity.DrawingEntity, status As BluePrintStatus, pageSize As Size)

            MyBase.New(baseGraphics)

            Me._drawing = drawing
            Me._status = status
            Me._pageSize = pageSize

        End Sub

        ''' <summary>
        ''' The order matters: DrawImage stores the scaled width and height into imagePosition
        ''' before the line steps read the same object.
        ''' </summary>
        Public Sub Draw(unit As DrawItemEntity)
            ' Positions are keyed by the unit's No; the same object is passed to every step below.
            Dim imagePosition As ImagePositionEntity = Me._status.IndoorImagePositions.GetImagePosition(unit.No)
            Me.DrawImage(unit, imagePosition)
            Me.DrawConnectLine(unit, imagePosition)
            Me.DrawFSUnitLine(unit, imagePosition)
            Me.DrawFSUnitPowerLine(unit, imagePosition)
        End Sub

        Private Sub DrawImage(unit As DrawItemEntity, imagePosition As ImagePositionEntity)
            Threading.Thread.Sleep(1)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            ' The file name comes from the indoor details for the current ImageFormat. The Using
            ' block disposes the reader after the image and its texts are drawn.
            Using imageReader As New ImageReader(IO.Path.Combine(Me.ImageDirectory, indoor.ImageFile(Me.ImageFormat)))
                Dim oldImage As Image = imageReader.ReadImage
                Dim newRect As Rectangle = New Rectangle()
                newRect.X = imagePosition.X
                newRect.Y = imagePosition.Y
                ' Convert.ToInt32 rounds halves to even. A 200x120 vector image becomes 225x135. A
                ' raster width of 5 gives 2.5, which rounds to 2.
                newRect.Width = Convert.ToInt32(oldImage.Width * Me.Magnification)
                newRect.Height = Convert.ToInt32(oldImage.Height * Me.Magnification)

                ' Stored so later steps and other elements sharing the status see the drawn size,
                ' not the source image size.
                imagePosition.Width = newRect.Width
                imagePosition.Height = newRect.Height
                Me.DrawUnitImage(oldImage, unit.Key, newRect)
                ' The supply terminal label is drawn only for vector output and only when the
                ' indoor details mark it visible.
                If NeedSupplyTerminal(indoor) Then
                    Me.DrawSupplyTerminal(unit, newRect)
                End If
                Me.DrawInformation(unit, newRect)
            End Using
        End Sub

        Private Function NeedSupplyTerminal(indoor As Entity.IndoorDetails) As Boolean
            Return Me.ImageFormat = ImageFormat.Vector AndAlso indoor.IsSupplyTerminalVisible
        End Function

        Private Sub DrawSupplyTerminal(unit As DrawItemEntity, imageRect As Rectangle)
            Dim text As String = OptionStrings.IndoorSupplyTerminal
            ' Centre-aligned text anchored at the image's horizontal middle, shifted 8 left for
            ' DXF export. Example: X 100, Width 225 gives 225/2 = 112.5, which rounds to 112. Left
            ' is then 212, or 204 for DXF.
            Dim widthOffset As Integer = If(Me.ExportType = ExportType.Dxf, 8, 0)
            Dim left As Integer = imageRect.X + Convert.ToInt32(imageRect.Width / 2) - widthOffset
            Dim top as Integer = imageRect.Y
            Me.DrawText(unit.Key, text, left, top, SupplyFontSize, False, True, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Center)
        End Sub

        Private Sub DrawInformation(unit As DrawItemEntity, imageRect As Rectangle)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            Dim generatorFactory As New Strings.GeneratorFactory
            ' The factory picks the string generator from the indoor details, the draw item and
            ' the settings; each generated item carries its own text and colour.
            Dim strGenerator As Strings.AbstractStringsGenerator = generatorFactory.Create(indoor, unit, Me.Settings)
            Dim i As Integer = 0
            ' Lines stack below the image, starting 180 under its top and 15 apart; the third line
            ' (i = 30) lands at Y + 210.
            For Each item In strGenerator.Generate("bi")
                Dim fontSize As Single = GraphicUtils.CalculateFitFontSize(item.Text, 168, KwInformationFontSize)
                Me.DrawText(unit.Key, item.Text, imageRect.X, imageRect.Y + 180 + i, fontSize, item.ForeColor, False, False, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                i += Convert.ToInt32(15.0F)
            Next
        End Sub

        ''' <summary>
        ''' Builds three design sets for the unit. The main set holds base lines, row-start lines, a
        ''' line to the next unit and the model-specific power or self lines; it is drawn first, and
        ''' then OffsetObject is called with the image position. The section sets are computed in
        ''' page coordinates and drawn after that call.
        ''' </summary>
        Private Sub DrawConnectLine(unit As DrawItemEntity, imagePosition As ImagePositionEntity)
            Threading.Thread.Sleep(1)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            Dim designs As New Entity.DesignCollection
            Dim wiringDesigns As New Entity.DesignCollection
            Dim powerDesigns As New Entity.DesignCollection
            designs.AddRange(Me.GetBaseLineDesign(unit, imagePosition))

            ' Column 0 starts a row. The first row takes the row-0 lines. Later rows take layer-3
            ' lines plus section designs that run back up to the previous row's last unit.
            If imagePosition.Column = 0 Then
                If imagePosition.Row = 0 Then
                    designs.AddRange(Me.GetFirstIndoorLineDesign(imagePosition))
                Else
                    If Me.Settings.OptionSetting.IsOutputWiring Then
                        designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorWiringLine", 3, True))
                        wiringDesigns.AddRange(Me.GetWiringToSectionDesign(imagePosition))
                    End If
                    designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorElectricLine", 3, True))
                    powerDesigns.AddRange(Me.GetElectricToSectionDesign(imagePosition))
                End If
            End If
            ' Every position except the last in the list gets a line to its successor;
            ' GetLineDesignToNext relies on this guard to read index + 1.
            If Me._status.IndoorImagePositions.IndexOf(imagePosition) <> Me._status.IndoorImagePositions.Count - 1 Then
                designs.AddRange(Me.GetLineDesignToNext(imagePosition))
            End If

            '低温仕様
            If indoor.ModelType = Entity.IndoorModelTypes.LowTemperature OrElse indoor.ModelType = Entity.IndoorModelTypes.SimultaneousRadiator Then
                ' The second id is built by appending Settings.Frequency, so the frequency setting
                ' selects an extra design set.
                designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorSelfLine", True))
                designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorSelfLine" & Me.Settings.Frequency, True))
            Else
                designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorPowerLine", True))
                ' Protection designs are added only when the frame's electrical protection check
                ' is on.
                If Me.Settings.OptionSetting.Frame.ElectricalProtectionCheck Then
                    designs.AddRange(Me._drawing.GetBlueprintCollection("ElectricalProtection", True))
                End If
            End If

            ' An empty collected set means the drawing supplied no designs for these ids, and
            ' drawing stops with an exception.
            If designs.Count <= 0 Then Throw New ApplicationException("Blueprint Data None.")
            Me.DrawDesign(designs)
            ' The wiring and power section designs already include the image position and sheet
            ' positions, so they are drawn after this call.
            Me.OffsetObject(imagePosition.X, imagePosition.Y)
            Me.DrawDesign(wiringDesigns)
            Me.DrawDesign(powerDesigns)
        End Sub

        ''' <summary>
        ''' Draws nothing unless the indoor is connected to an FS unit. A signal-line FS unit uses
        ''' the multi-port design; otherwise a long-pipe one uses the long-pipe design, and any
        ''' other uses the single-port design.
        ''' </summary>
        Private Sub DrawFSUnitLine(unit As DrawItemEntity, imagePosition As ImagePositionEntity)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            If indoor.IsConnectedFSUnit Then
                Dim maps As New Controller.MapRepository(Me.Settings, Me.Equipment)
                ' DirectCast throws if the parent found is not FSUnitDetails, and a Nothing result
                ' fails at the HasSignalLine read below.
                Dim fsUnit As Entity.FSUnitDetails = DirectCast(maps.GetParentTypeEquality(unit.DrawUnit, DataType.FSUnit), Entity.FSUnitDetails)
                Dim designs As IEnumerable(Of Entity.DesignEntity) = If(fsUnit.HasSignalLine, Me.GetMultiPortFSUnitDesign(unit, imagePosition), If(fsUnit.HasLongPipe, Me.GetLongPipeFSUnitDesign(unit, imagePosition), Me.GetSinglePortFSUnitDesign(unit, imagePosition)))

                Me.DrawDesign(designs)
                If fsUnit.HasSignalLine Then
                    ' Signal-line designs are offset from the image's bottom-right corner; the
                    ' others from its top-left.
                    Me.OffsetObject(imagePosition.Right, imagePosition.Bottom)
                Else
                    Me.OffsetObject(imagePosition.X, imagePosition.Y)
                End If
            End If
        End Sub

        Private Sub DrawFSUnitPowerLine(unit As DrawItemEntity, imagePosition As ImagePositionEntity)
            ' Drawn without an offset because GetFSUnitPowerLineDesign adds the FS unit and image
            ' positions itself; usually empty.
            Me.DrawDesign(Me.GetFSUnitPowerLineDesign(unit, imagePosition))
        End Sub

        ''' <summary>
        ''' Layer-1 wiring line when wiring output is on, followed by the layer-1 electric line,
        ''' possibly cut around an FS unit power line.
        ''' </summary>
        Private Function GetBaseLineDesign(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim designs As New Entity.DesignCollection

            If Me.Settings.OptionSetting.IsOutputWiring Then
                designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorWiringLine", 1, True))
            End If
            designs.AddRange(Me.GetIndoorElectricBaseLine(unit, imagePosition))

            Return designs
        End Function

        ''' <summary>
        ''' Cuts the horizontal layer-1 electric line where an FS unit power line crosses it. The
        ''' power design is in page coordinates, so imagePosition.X is subtracted to compare in the
        ''' unit's frame. Example: a line from 0 to 300, power 1100–1140, X 1000. The relative span
        ''' is 100–140, so the line becomes 0–100 and 140–300.
        ''' </summary>
        Private Function GetIndoorElectricBaseLine(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            If Not indoor.IsConnectedFSUnit() Then Return Me._drawing.GetBlueprintCollection("IndoorElectricLine", 1, True)
            If Not indoor.GetConnectedFSUnit.IsNewModel Then Return Me._drawing.GetBlueprintCollection("IndoorElectricLine", 1, True)
            ' Edits are made on a Clone of the collection, not on the collection returned by
            ' GetBlueprintCollection; the early returns above change nothing.
            Dim designs As Entity.DesignCollection = DirectCast(Me._drawing.GetBlueprintCollection("IndoorElectricLine", 1, True).Clone, Entity.DesignCollection)
            Dim powerDesigns As IEnumerable(Of Entity.DesignEntity) = Me.GetFSUnitPowerLineDesign(unit, imagePosition)
            Dim powerDesign As Entity.DesignEntity = powerDesigns.FirstOrDefault(Function(d) d.Type = 2)
            If powerDesign Is Nothing Then Return designs
            ' First throws if the set has no type-1 design with rotation 0.
            Dim lineDesign As Entity.DesignEntity = designs.First(Function(d) d.Type = 1 AndAlso d.Rotation = 0)
            If lineDesign.Left <= powerDesign.Left - imagePosition.X AndAlso powerDesign.Right - imagePosition.X <= lineDesign.Right Then
                Dim leftLine As Entity.DesignEntity = lineDesign.Clone()
                Dim rightLine As Entity.DesignEntity = lineDesign.Clone()
                leftLine.Right = powerDesign.Left - imagePosition.X
                rightLine.Left = powerDesign.Right - imagePosition.X
                designs.Remove(lineDesign)
                designs.AddRange({leftLine, rightLine})
            ElseIf powerDesign.Left - imagePosition.X < lineDesign.Left AndAlso lineDesign.Left < powerDesign.Right - imagePosition.X Then
                lineDesign.Left = powerDesign.Right - imagePosition.X
            End If
            Return designs
        End Function

        ''' <summary>
        ''' Mirror of GetIndoorElectricBaseLine for the stretched line to the next unit, using the
        ''' status's NextIndoor for the FS unit check. A power line inside the span splits it. One
        ''' that overlaps the right end trims it: a line from 0 to 400 with a relative power span of
        ''' 380–420 ends at 380.
        ''' </summary>
        Private Function GetElectricLineDesignToNext(imagePosition As ImagePositionEntity, nextPosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim elecDesigns As List(Of Entity.DesignEntity) = Me.GetCorrectRightPositionDesign("IndoorElectricLine", 2, imagePosition, nextPosition).ToList()
            Dim nextIndoor As Entity.IndoorDetails = Me._status.NextIndoor
            If Not nextIndoor.IsConnectedFSUnit() Then Return elecDesigns
            ' The current imagePosition is passed, so only the power design's horizontal edges,
            ' taken from the FS unit position, matter for the comparisons below.
            Dim powerDesigns As IEnumerable(Of Entity.DesignEntity) = Me.GetFSUnitPowerLineDesign(nextIndoor, imagePosition)
            Dim powerDesign As Entity.DesignEntity = powerDesigns.FirstOrDefault(Function(d) d.Type = 2)
            If powerDesign Is Nothing Then Return elecDesigns
            Dim lineDesign As Entity.DesignEntity = elecDesigns.First(Function(d) d.Type = 1 AndAlso d.Rotation = 0)
            If lineDesign.Left <= powerDesign.Left - imagePosition.X AndAlso powerDesign.Right - imagePosition.X <= lineDesign.Right Then
                Dim leftLine As Entity.DesignEntity = lineDesign.Clone()
                Dim rightLine As Entity.DesignEntity = lineDesign.Clone()
                leftLine.Right = powerDesign.Left - imagePosition.X
                rightLine.Left = powerDesign.Right - imagePosition.X
                elecDesigns.Remove(lineDesign)
                elecDesigns.AddRange({leftLine, rightLine})
            ElseIf powerDesign.Left - imagePosition.X <= lineDesign.Right AndAlso lineDesign.Right <= powerDesign.Right - imagePosition.X Then
                lineDesign.Right = powerDesign.Left - imagePosition.X
            End If
            Return elecDesigns
        End Function

        ''' <summary>
        ''' Row 0, column 0 takes the layer-0 and frequency-specific electric lines, plus the
        ''' matching wiring lines when wiring output is on.
        ''' </summary>
        Private Function GetFirstIndoorLineDesign(imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim designs As New Entity.DesignCollection
            designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorElectricLine", 0, True))
            designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorElectricLine" & Me.Settings.Frequency, True))
            If Not Me.Settings.OptionSetting.IsOutputWiring Then Return designs
            designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorWiringLine", 0, True))
            designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorWiringLine" & Me.Settings.Frequency, True))

            Dim wiringToTopDesigns As Entity.DesignCollection = Me._drawing.GetBlueprintCollection("IndoorWiringToTopLine", 0, True)
            For Each wiringToTopDesign As Entity.DesignEntity In wiringToTopDesigns
                Dim newDesign As Entity.DesignEntity = wiringToTopDesign.Clone
                ' These designs join the set drawn before OffsetObject, so the image position is
                ' subtracted here. Horizontal lines get zero height; the others get Top shifted
                ' and zero width.
                newDesign.Left = wiringToTopDesign.Left - imagePosition.X
                If wiringToTopDesign.Rotation = 0 Then
                    newDesign.Bottom = newDesign.Top
                Else
                    newDesign.Top = wiringToTopDesign.Top - imagePosition.Y
                    newDesign.Right = newDesign.Left
                End If
                designs.Add(newDesign)
            Next

            Return designs
        End Function

        ''' <summary>
        ''' Lazy iterator: nothing is computed until DrawDesign enumerates it. The caller guarantees
        ''' a following position exists.
        ''' </summary>
        Private Iterator Function GetLineDesignToNext(imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim nextPosition As ImagePositionEntity = Me._status.IndoorImagePositions(Me._status.IndoorImagePositions.IndexOf(imagePosition) + 1)
            If Me.Settings.OptionSetting.IsOutputWiring Then
                For Each design As Entity.DesignEntity In Me.GetCorrectRightPositionDesign("IndoorWiringLine", 2, imagePosition, nextPosition)
                    Yield design
                Next
            End If
            For Each design As Entity.DesignEntity In Me.GetElectricLineDesignToNext(imagePosition, nextPosition)
                Yield design
            Next
        End Function

        ''' <summary>
        ''' 指定レイヤーの線デザインのうち横線 (回転 0) の右端を、次の室内機の同じ位置まで伸ばして返します。
        ''' </summary>
        Private Function GetCorrectRightPositionDesign(id As String, layer As Integer, imagePosition As ImagePositionEntity, nextPosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            ' Only flat lines (rotation 0, Top = Bottom) are stretched; the others are copied
            ' unchanged. Example: Left 150, current X 100, next X 400 gives Right = 150 + 300 =
            ' 450.
            Dim designs As New Entity.DesignCollection
            For Each source As Entity.DesignEntity In Me._drawing.GetBlueprintCollection(id, layer, True)
                Dim design As Entity.DesignEntity = source.Clone()
                If design.Rotation = 0 AndAlso design.Top = design.Bottom Then
                    design.Right = design.Left + (nextPosition.X - imagePosition.X)
                End If
                designs.Add(design)
            Next
            Return designs
        End Function

        ''' <summary>
        ''' Builds the wiring section that runs from this row-start unit back to the previous row's
        ''' last unit. left is the smallest layer-3 Left plus X; right is the largest layer-2 Right
        ''' at the last column of the row above. Called only for rows above 0, so Row - 1 is valid.
        ''' </summary>
        Private Function GetWiringToSectionDesign(imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim left As Integer = Integer.MaxValue
            For Each designEntity As Entity.DesignEntity In Me._drawing.GetBlueprintCollection("IndoorWiringLine", 3, True)
                If left > designEntity.Left + imagePosition.X Then
                    left = designEntity.Left + imagePosition.X
                End If
            Next
            Dim rightPosition As ImagePositionEntity = Me._status.IndoorImagePositions.GetImagePosition(Me._status.IndoorCountPosition.MaxColumn - 1, imagePosition.Row - 1)
            Dim right As Integer = Integer.MinValue
            Dim bottom As Integer = Integer.MinValue
            For Each designEntity As Entity.DesignEntity In Me._drawing.GetBlueprintCollection("IndoorWiringLine", 2, True)
                If right < designEntity.Right + rightPosition.X Then
                    right = designEntity.Right + rightPosition.X
                End If
                If bottom < designEntity.Bottom + rightPosition.Y Then
                    bottom = designEntity.Bottom + rightPosition.Y
                End If
            Next
            Dim top As Integer = 0
            ' Scans rows from the last upward and takes the Y of the first position above this
            ' unit. A top of 0 means none was found.
            For rowIndex As Integer = Me._status.IndoorCountPosition.Row - 1 To 0 Step -1
                For columnIndex As Integer = 0 To Me._status.IndoorCountPosition.MaxColumn - 1
                    Dim indoorRowPosition As ImagePositionEntity = Me._status.IndoorImagePositions.GetImagePosition(columnIndex, rowIndex)
                    If top = 0 AndAlso indoorRowPosition.Y < imagePosition.Y Then top = indoorRowPosition.Y
                Next
                If top <> 0 Then Exit For
            Next
            ' Integer division by page height gives the sheet index. With height 1000, top 850 and
            ' Y 1250, the sheets are 0 and 1, so the line is split.
            Dim topSheet As Integer = top \ Me._pageSize.Height
            Dim bottomSheet As Integer = imagePosition.Y \ Me._pageSize.Height
            Dim isSameSheet As Boolean = topSheet = bottomSheet
            Dim designs As New Entity.DesignCollection
            ' Same-sheet example: top 200 and Y 600. toTopBottom is 520, layer 1 runs at right
            ' from 160 to 520, layer 2 joins left and right at 520, and layer 3 runs at left from
            ' 520 to 560.
            Dim toTopBottom As Integer = top + 336 - 16

            For Each wiringToTopDesign As Entity.DesignEntity In Me._drawing.GetBlueprintCollection("IndoorWiringToTopLine", True)
                Dim newDesign As Entity.DesignEntity = wiringToTopDesign.Clone

                Select Case newDesign.Layer
                    Case 1
                        ' Across sheets the upper part ends at the continuation point of the top
                        ' sheet.
                        If Not isSameSheet Then
                            newDesign.Bottom = DrawRevisionHelper.ContinuousLinePoint(Me._pageSize.Height, topSheet)
                        Else
                            newDesign.Bottom = toTopBottom
                        End If
                        newDesign.Left = right
                        newDesign.Top = top - 40
                        newDesign.Right = newDesign.Left
                    Case 2
                        ' The horizontal joining segment is drawn only when both ends are on one
                        ' sheet.
                        If Not isSameSheet Then Continue For
                        newDesign.Left = left
                        newDesign.Right = right
                        newDesign.Top = toTopBottom
                        newDesign.Bottom = newDesign.Top
                    Case 3
                        If Not isSameSheet Then
                            ' Across sheets the lower part starts 320 below the top of the current
                            ' image's sheet: with height 1000 and Y 2450 that is 2320.
                            newDesign.Top = ((imagePosition.Y \ Me._pageSize.Height) * Me._pageSize.Height) + 336 - 16
                        Else
                            newDesign.Top = toTopBottom
                        End If
                        newDesign.Left = left
                        newDesign.Right = newDesign.Left
                        newDesign.Bottom = imagePosition.Y - 40
                    Case Else
                        Continue For
                End Select

                designs.Add(newDesign)
            Next
            Return designs
        End Function

        ''' <summary>
        ''' Electric counterpart of GetWiringToSectionDesign. The sheet test uses the bottom of the
        ''' previous row's layer-2 lines instead of a scanned row top, and the route first steps
        ''' right by 72 before going down. Example: bottom 500 and right 900 give toTopBottom 500 +
        ''' 336 + 84 - 12 = 908 and lineLeft 972.
        ''' </summary>
        Private Function GetElectricToSectionDesign(imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim left As Integer = Integer.MaxValue
            For Each designEntity As Entity.DesignEntity In Me._drawing.GetBlueprintCollection("IndoorElectricLine", 3, True)
                If left > designEntity.Left + imagePosition.X Then
                    left = designEntity.Left + imagePosition.X
                End If
            Next
            Dim rightPosition As ImagePositionEntity = Me._status.IndoorImagePositions.GetImagePosition(Me._status.IndoorCountPosition.MaxColumn - 1, imagePosition.Row - 1)
            Dim right As Integer = Integer.MinValue
            Dim bottom As Integer = Integer.MinValue
            For Each designEntity As Entity.DesignEntity In Me._drawing.GetBlueprintCollection("IndoorElectricLine", 2, True)
                If right < designEntity.Right + rightPosition.X Then
                    right = designEntity.Right + rightPosition.X
                End If
                If bottom < designEntity.Bottom + rightPosition.Y Then
                    bottom = designEntity.Bottom + rightPosition.Y
                End If
            Next
            Dim lastBottomSheet As Integer = bottom \ Me._pageSize.Height
            Dim topSheet As Integer = imagePosition.Y \ Me._pageSize.Height
            Dim isSameSheet As Boolean = lastBottomSheet = topSheet
            Dim toTopDesigns As Entity.DesignCollection = Me._drawing.GetBlueprintCollection("IndoorElectricToTopLine", True)
            Dim designs As New Entity.DesignCollection
            Dim toTopBottom As Integer = bottom + 336 + Me.OffsetHalf - Convert.ToInt32(12.0)
            Dim lineLeft As Integer = right + 72
            For Each toTopDesign As Entity.DesignEntity In toTopDesigns
                Dim newDesign As Entity.DesignEntity = toTopDesign.Clone
                Select Case newDesign.Layer
                    Case 0
                        ' Layer 0 becomes a horizontal stub from right to lineLeft at the
                        ' blueprint Top moved down to the previous row's Y.
                        newDesign.Top += rightPosition.Y
                        newDesign.Left = right
                        newDesign.Right = lineLeft
                        newDesign.Bottom = newDesign.Top
                    Case 1
                        ' Layer 1 descends at lineLeft, to the sheet continuation point if the
                        ' sheets differ, else to toTopBottom.
                        If Not isSameSheet Then
                            newDesign.Bottom = DrawRevisionHelper.ContinuousLinePoint(Me._pageSize.Height, lastBottomSheet)
                        Else
                            newDesign.Bottom = toTopBottom
                        End If
                        newDesign.Top += rightPosition.Y
                        newDesign.Left = lineLeft
                        newDesign.Right = newDesign.Left
                    Case 2
                        If Not isSameSheet Then Continue For
                        newDesign.Left = left
                        newDesign.Right = lineLeft
                        newDesign.Top = toTopBottom
                        newDesign.Bottom = newDesign.Top
                    Case 3
                        If Not isSameSheet Then
                            newDesign.Top = ((imagePosition.Y \ Me._pageSize.Height) * Me._pageSize.Height) + 336 - 16
                        Else
                            newDesign.Top = toTopBottom
                        End If
                        newDesign.Left = left
                        newDesign.Right = newDesign.Left
                        ' The lower end keeps the blueprint Bottom shifted by this unit's Y; its
                        ' top follows the same sheet rule as the wiring section.
                        newDesign.Bottom += imagePosition.Y
                    Case Else
                        Continue For
                End Select
                designs.Add(newDesign)
            Next
            Return designs
        End Function

        ''' <summary>
        ''' Direct connection: clones the lines and moves them up by the gap between this image's
        ''' top and the parent FS unit image's bottom. Vertical lines get that gap back on Bottom,
        ''' so they stretch instead of moving. Group connection draws only for the header unit; any
        ''' other method returns an empty set.
        ''' </summary>
        Private Function GetSinglePortFSUnitDesign(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            Dim designs As New Entity.DesignCollection
            Select Case indoor.GetFSUnitConnectingMethod

                Case FSUnitConnectingMethod.Direct
                    If Me.Settings.OptionSetting.IsOutputWiring Then
                        designs.AddRange(Me._drawing.GetBlueprintCollection("DirectIndoorToFSUnitWiringLine", True).Clone)
                    End If
                    designs.AddRange(Me._drawing.GetBlueprintCollection("DirectIndoorToFSUnitLine", True).Clone)

                    ' First throws if no FS unit position matches the parent's No.
                    Dim fsUnitImagePosition As ImagePositionEntity = Me._status.FSUnitImagePosition.First(Function(pos) pos.No = unit.Parent.No)
                    ' Example: image top 800 and FS unit bottom 600 give an offset of 200.
                    Dim offset As Integer = imagePosition.Top - fsUnitImagePosition.Bottom
                    For Each design As Entity.DesignEntity In designs
                        design.Offset(0, -offset)
                        If design.Rotation = 90 Then design.Bottom += offset
                    Next
                Case FSUnitConnectingMethod.Group
                    If indoor.GroupType = GroupTypes.Header Then
                        If Me.Settings.OptionSetting.IsOutputWiring Then
                            designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorToFSUnitWiringLine", True))
                        End If
                        designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorToFSUnitLine", True))
                    End If
            End Select
            Return designs

        End Function

        ''' <summary>
        ''' Only the non-follower indoor with the lowest Row in its FS unit branch gets the signal
        ''' line, so each branch draws it once; other units get an empty set.
        ''' </summary>
        Private Function GetMultiPortFSUnitDesign(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)

            Dim map As New Controller.MapRepository(Me.Settings, Me.Equipment)
            Dim fsUnit As Entity.IUnit = map.GetParentTypeEquality(unit.DrawUnit, DataType.FSUnit)
            Dim branch As Integer = map.GetChildIndex(unit.DrawUnit, DataType.FSUnit)
            Dim indoors = map.GetChildrenInBranch(fsUnit, branch, True).Where(Function(child) child.UnitDataType = DataType.Indoor).Select(Function(child) DirectCast(child, Entity.IndoorDetails)).Where(Function(indoor) indoor.GroupType <> GroupTypes.Followor).OrderBy(Function(indoor) indoor.Row).FirstOrDefault()
            If indoors Is Nothing OrElse indoors.No <> unit.DrawUnit.No Then Return Enumerable.Empty(Of Entity.DesignEntity)()

            Dim designs As Entity.DesignCollection = Me._drawing.GetBlueprintCollection("IndoorToFSUnitSignalLine", True).Clone
            ' The label is the FS unit No minus 1000 plus 1, then the branch plus 1: No 1002 and
            ' branch 0 give "3-1". First throws if no type-10 design exists.
            designs.First(Function(design) design.Type = 10).Text = String.Format("{0}-{1}", fsUnit.No - 1000 + 1, branch + 1)
            Return designs
        End Function

        ''' <summary>
        ''' Only wiring designs exist here, so this returns an empty set when wiring output is off;
        ''' they are shifted like the direct single-port case.
        ''' </summary>
        Private Function GetLongPipeFSUnitDesign(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim designs As New Entity.DesignCollection
            If Me.Settings.OptionSetting.IsOutputWiring Then
                designs.AddRange(Me._drawing.GetBlueprintCollection("IndoorToLongPipeFSUnitWiringLine", True).Clone)
            End If

            Dim fsUnitImagePosition As ImagePositionEntity = Me._status.FSUnitImagePosition.First(Function(pos) pos.No = unit.Parent.No)
            Dim offset As Integer = imagePosition.Top - fsUnitImagePosition.Bottom
            For Each design As Entity.DesignEntity In designs
                design.Offset(0, -offset)
                If design.Rotation = 90 Then design.Bottom += offset
            Next

            Return designs
        End Function

        Private Function GetFSUnitPowerLineDesign(unit As DrawItemEntity, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            Dim indoor As Entity.IndoorDetails = DirectCast(unit.DrawUnit, Entity.IndoorDetails)
            Return Me.GetFSUnitPowerLineDesign(indoor, imagePosition)
        End Function

        ''' <summary>
        ''' Returns designs only for Wide output line type, a connected FS unit with IsNewModel set,
        ''' and the FS unit's first indoor by Column then Row. Coordinates are absolute. Example: FS
        ''' unit Left 300, Bottom 600, image Top 900; a vertical design with Bottom 20 spans 600 to
        ''' 920, shifted right by 300.
        ''' </summary>
        Private Function GetFSUnitPowerLineDesign(indoor As Entity.IndoorDetails, imagePosition As ImagePositionEntity) As IEnumerable(Of Entity.DesignEntity)
            If Me.Settings.OptionSetting.Output.OutputLineType <> OutputLineTypes.Wide Then Return Enumerable.Empty(Of Entity.DesignEntity)()
            If Not indoor.IsConnectedFSUnit Then Return Enumerable.Empty(Of Entity.DesignEntity)()
            Dim map As New Controller.MapRepository(Me.Settings, Me.Equipment)
            Dim fsUnit As Entity.FSUnitDetails = DirectCast(map.GetParentTypeEquality(indoor, DataType.FSUnit), Entity.FSUnitDetails)
            If Not fsUnit.IsNewModel Then Return Enumerable.Empty(Of Entity.DesignEntity)()
            ' First throws if the FS unit has no indoor children.
            Dim firstIndoor As Entity.IUnit = map.GetChildren(fsUnit, True).
                Where(Function(child) child.UnitDataType = DataType.Indoor).
                OrderBy(Function(child) child.Column).
                ThenBy(Function(child) child.Row).
                First()
            If firstIndoor.No <> indoor.No Then Return Enumerable.Empty(Of Entity.DesignEntity)()
            Dim fsUnitImagePosition As ImagePositionEntity = Me._status.FSUnitImagePosition.First(Function(pos) pos.No = fsUnit.No)
            Dim designs As Entity.DesignCollection = Me._drawing.GetBlueprintCollection("FSUnitPowerLine", True).Clone
            For Each design As Entity.DesignEntity In designs
                If design.Rotation = 90 Then
                    design.Top = fsUnitImagePosition.Bottom
                Else
                    design.Top += imagePosition.Top
                End If
                design.Bottom += imagePosition.Top
                design.Left += fsUnitImagePosition.Left
                design.Right += fsUnitImagePosition.Left
            Next
            Return designs
        End Function

    End Class
End Namespace
