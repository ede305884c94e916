' Draws one FS unit on the blueprint. It places the unit's image relative to the given point and
' the previous row, scales and draws the image and its capacity text, then draws pipe or signal
' lines, and finally records the image rectangle in the shared BluePrintStatus. Draw fixes the
' order of these steps. DrawImage fills imageRect by reference, and the line methods and
' StorePosition rely on it. GetBaseTopPoint reads positions stored earlier for indoor and FS
' units, so each placement depends on which units were drawn before it.
Namespace Graphics.Elements.Blueprint
    Public Class FSUnitElement
        Inherits AbstractElement

#Region " Constant Variables "

        Private Const FontSize As Single = 9.0F

#End Region

#Region " Member Variables "

        Private _drawing As Entity.DrawingEntity
        ''' <summary>
        ''' Layout state shared across elements. This class reads indoor and FS unit positions from
        ''' it and appends each FS unit's rectangle after drawing.
        ''' </summary>
        Private _status As BluePrintStatus

#End Region

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal drawing As Entity.DrawingEntity, ByVal status As BluePrintStatus)
            MyBase.New(baseGraphics)
            Me._drawing = drawing
            Me._status = status
        End Sub

        ''' <summary>
        ''' <para>FSユニットを描画します。</para>
        ''' </summary>
        ''' <param name="imagePoint">室外機の座標</param>
        ''' <param name="parentImagePoint">前列の座標</param>
        Public Sub Draw(ByVal unit As DrawItemEntity, ByRef imagePoint As System.Drawing.Point, ByVal parentImagePoint As System.Drawing.Point)
            Threading.Thread.Sleep(1) '描画遅延

            ' The rectangle starts at zero and gets its position and size only inside DrawImage,
            ' so DrawImage must run before the line and store steps.
            Dim imageRect As New Rectangle
            Me.DrawImage(unit, imagePoint, parentImagePoint, imageRect)
            Me.DrawConnectedLine(unit, imageRect)
            Me.DrawSignalLine(unit, imageRect)
            Me.StorePosition(unit, imageRect, parentImagePoint)
        End Sub

        ''' <summary>
        ''' <para>FSユニットの画像を描画します。</para>
        ''' </summary>
        Private Sub DrawImage(ByVal unit As DrawItemEntity, ByVal imagePoint As System.Drawing.Point, ByVal parentImagePoint As System.Drawing.Point, ByRef imageRect As Rectangle)
            ' The cast requires DrawUnit to hold FSUnitDetails. Any other type raises an
            ' InvalidCastException.
            Dim fsUnit As Entity.FSUnitDetails = CType(unit.DrawUnit, Entity.FSUnitDetails)
            ' A signal line takes precedence over a long pipe, and the connection method decides
            ' the placement only when neither applies.
            If fsUnit.HasSignalLine Then
                imageRect.X = imagePoint.X
                ' The vertical step is 12 per slot under a two-child parent and 8 otherwise. For
                ' example, slot 1 under a two-child parent adds 12.
                imageRect.Y = Me.GetBaseTopPoint(imagePoint, parentImagePoint) + If(unit.Parent.MaxChildrenCount = 2, 12, 8) * DrawRevisionHelper.GetDrawIndex(unit)
            ElseIf fsUnit.HasLongPipe Then
                imageRect.X = imagePoint.X - 24
                imageRect.Y = Me.GetBaseTopPoint(imagePoint, parentImagePoint) + Constant.QuarterGrid
                If unit.Parent.MaxChildrenCount <> 2 Then
                    ' Steps of 8*2/3 per slot, rounded by Convert.ToInt32. Slot 1 gives 5.33,
                    ' which becomes 5. Slot 2 gives 10.67, which becomes 11.
                    imageRect.Y += Convert.ToInt32((8 * DrawRevisionHelper.GetDrawIndex(unit) * 2) / 3)
                End If
            Else
                ' A None result matches no case here, so X and Y keep their initial value of zero.
                Select Case Me.GetConnectedMethod(unit)
                    Case FSUnitConnectingMethod.Direct
                        imageRect.X = imagePoint.X - 24
                        imageRect.Y = Me.GetBaseTopPoint(imagePoint, parentImagePoint) + Constant.QuarterGrid
                        If unit.Parent.MaxChildrenCount <> 2 Then
                            imageRect.Y += Convert.ToInt32((8 * DrawRevisionHelper.GetDrawIndex(unit) * 2) / 3)
                        End If
                    Case FSUnitConnectingMethod.Group
                        imageRect.X = imagePoint.X
                        imageRect.Y = Me.GetBaseTopPoint(imagePoint, parentImagePoint) + If(unit.Parent.MaxChildrenCount = 2, 12, 8) * DrawRevisionHelper.GetDrawIndex(unit)
                End Select
            End If
            Using reader As New ImageReader(System.IO.Path.Combine(ImageDirectory, fsUnit.ImageFile(ImageFormat)))
                ' Multi-port images are drawn at half size and others at one third. For example, a
                ' 90x60 source image becomes 30x20 when it is not multi-port.
                Dim divisionLength As Integer = If(fsUnit.IsMultiPort, 2, 3)
                Dim image As System.Drawing.Image = reader.ReadImage()
                imageRect.Width = Convert.ToInt32(image.Width / divisionLength)
                imageRect.Height = Convert.ToInt32(image.Height / divisionLength)
                Me.DrawUnitImage(image, unit.Key, imageRect)
            End Using

            Me.DrawInformation(fsUnit, imageRect)
        End Sub

        ''' <summary>
        ''' <para>FSユニットデータを描画します。</para>
        ''' </summary>
        Private Sub DrawInformation(ByVal fsUnit As Entity.FSUnitDetails, ByVal imageRect As Rectangle)
            ' Capacity text is drawn only when the output line type is straight.
            If Settings.OptionSetting.Output.OutputLineType <> OutputLineTypes.LineStraight Then Return
            If fsUnit.HasSignalLine Then
                ' Units with signal lines have the label to the right of the image, 20 above its
                ' top. Other units have it at the image's left edge, 10 above.
                Me.DrawText("", fsUnit.CapacityName, imageRect.Right, imageRect.Y - 20, 10.0F, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
            Else
                Me.DrawText(fsUnit.CapacityName, imageRect.X, imageRect.Y - 10, 10.0F)
            End If
        End Sub

        ''' <summary>
        ''' <para>FSユニットの接続方法を取得します。</para>
        ''' </summary>
        Private Function GetConnectedMethod(ByVal unit As DrawItemEntity) As FSUnitConnectingMethod
            ' Only a unit with exactly one child gets Direct or Group. Any other child count gives
            ' None. A single child of an unexpected type throws.
            Select Case unit.ChildrenCount
                Case 1
                    Select Case unit.LastChild.Type
                        Case DataType.Indoor, DataType.Dummy
                            Return FSUnitConnectingMethod.Direct
                        Case DataType.Joint
                            Return FSUnitConnectingMethod.Group
                        Case Else
                            Throw New InvalidOperationException("あり得ない接続です。")
                    End Select
                Case Else
                    Return FSUnitConnectingMethod.None
            End Select
        End Function

        ''' <summary>
        ''' <para>対象ユニットのTOP座標を取得します。</para>
        ''' </summary>
        Private Function GetBaseTopPoint(ByRef imagePoint As System.Drawing.Point, ByVal parentPoint As System.Drawing.Point) As Integer
            ' Returns imagePoint.Y if any stored indoor or FS unit position lies strictly between
            ' the parent's Y and the image's Y, and the parent's Y otherwise. For example, a
            ' parent at 100, an image at 300 and a stored unit at 200 give 300. imagePoint is only
            ' read.
            For Each collection As ImagePositionCollection In New ImagePositionCollection() { _
                    Me._status.IndoorImagePositions, _
                    Me._status.FSUnitImagePosition _
            }
                For Each position As ImagePositionEntity In collection
                    If parentPoint.Y < position.Y AndAlso position.Y < imagePoint.Y Then
                        Return imagePoint.Y
                    End If
                Next
            Next

            Return parentPoint.Y
        End Function

        ''' <summary>
        ''' <para>連結配管線を描画します。</para>
        ''' </summary>
        ''' <param name="imageRect">対象ユニットの画像の座標</param>
        Private Sub DrawConnectedLine(ByVal unit As DrawItemEntity, ByVal imageRect As Rectangle)
            ' Connecting pipe lines are drawn only for group-connected units that have no signal
            ' line.
            If CType(unit.DrawUnit, Entity.FSUnitDetails).HasSignalLine Then Return
            If Me.GetConnectedMethod(unit) <> FSUnitConnectingMethod.Group Then Return
            Dim groupLineCollection As Entity.DesignCollection = _
                Me._drawing.GetBlueprintCollection("FSUnitToIndoorLine", True)
            If Me.Settings.OptionSetting.IsOutputWiring Then
                groupLineCollection.AddRange(Me._drawing.GetBlueprintCollection("FSUnitToIndoorWiringLine", True))
            End If
            Me.DrawDesign(groupLineCollection)
            ' The offset uses the image's top-left corner, so it depends on the rectangle that
            ' DrawImage computed.
            Me.OffsetObject(imageRect.X, imageRect.Y)
        End Sub

        ''' <summary>
        ''' <para>連絡線を描画します。</para>
        ''' </summary>
        ''' <param name="imageRect">対象ユニットの画像の座標</param>
        Private Sub DrawSignalLine(ByVal unit As DrawItemEntity, ByVal imageRect As Rectangle)
            Dim fsUnit As Entity.FSUnitDetails = CType(unit.DrawUnit, Entity.FSUnitDetails)
            ' Signal lines require a signal line on the unit and straight output lines. Otherwise
            ' nothing is drawn.
            If Not fsUnit.HasSignalLine OrElse Me.Settings.OptionSetting.Output.OutputLineType <> OutputLineTypes.LineStraight Then Return

            Dim store As Controller.MapRepository = New Controller.MapRepository(Me.Settings, Me.Equipment)
            Dim signalLineCollection As New Entity.DesignCollection
            ' Branches are numbered from 0. A Branch count of 0 runs no iterations and passes an
            ' empty collection to DrawDesign.
            For branchIndex As Integer = 0 To fsUnit.Branch - 1
                Dim children() As Entity.IUnit = store.GetChildrenInBranch(fsUnit, branchIndex, True)
                ' A branch gets a signal line only if it holds at least one indoor unit whose
                ' GroupType is not Followor.
                If children _
                        .Where(Function(child As Entity.IUnit) child.UnitDataType = DataType.Indoor) _
                        .Select(Function(child As Entity.IUnit) CType(child, Entity.IndoorDetails)) _
                        .Where(Function(indoor As Entity.IndoorDetails) indoor.GroupType <> GroupTypes.Followor) _
                        .Any Then
                    Dim blueprintCollection As Entity.DesignCollection = _
                        Me._drawing.GetBlueprintCollection(String.Format("FSUnitSignalLine{0}", branchIndex + 1), True).Clone()
                    ' First throws if the template has no text element.
                    blueprintCollection.Where(Function(design As Entity.DesignEntity) design.Type = UI.Forms.Control.Design.DesignDraw.ObjectTypes.Text).First().Text = _
                        String.Format("{0}-{1}", fsUnit.No - 1000 + 1, branchIndex + 1)
                    signalLineCollection.AddRange(blueprintCollection)
                End If
            Next
            Me.DrawDesign(signalLineCollection)
            Me.OffsetObject(imageRect.X, imageRect.Y)
        End Sub

        ''' <summary>
        ''' FSユニットの座標を記憶します。
        ''' </summary>
        Private Sub StorePosition(ByVal unit As DrawItemEntity, ByVal imageRect As Rectangle, ByVal parentImagePoint As Point)
            ' OffsetX and OffsetY keep the previous row's point, and Row is taken from the current
            ' FS unit row counter in the status.
            Me._status.FSUnitImagePosition.Add(New ImagePositionEntity() With { _
                .No = unit.No, _
                .X = imageRect.X, _
                .Y = imageRect.Y, _
                .Width = imageRect.Width, _
                .Height = imageRect.Height, _
                .OffsetX = parentImagePoint.X, _
                .OffsetY = parentImagePoint.Y, _
                .Row = Me._status.FSUnitCountPosition.Row _
            })
        End Sub

    End Class
End Namespace
