' Draws an outdoor unit combination as a row of unit images with their refrigerant pipes, labels
' and T-shaped joints. Draw creates one string generator and loops over each entry of Combination.
' For each index it draws the image and unit name, the compressor and control pipes, the pipe
' labels and, from the second unit on, the T-shape joining that unit to the previous one. Every
' horizontal position derives from the index through HarfHeight and QuarterHeight, so successive
' units sit HarfHeight + QuarterHeight apart. Master information and the legend are placed past
' the last unit and drawn once, with the first unit, when an item is given.
Imports System.Drawing.Drawing2D
Imports System.IO.Path
Imports System.Windows.Forms

Namespace Graphics.Elements.Piping


    Public Class OutdoorElement : Inherits AbstractPipingElement

        Private Const FontSize As Single = 7
        Private Const DxfFontSize As Single = 6

        ''' <summary>
        ''' Scale applied to unit bitmaps: raster images shrink to 0.234 of their pixel size, while
        ''' vector images are used at full size.
        ''' </summary>
        Private ReadOnly Property Magnification As Double
            Get
                If (ImageFormat <> ImageFormats.Vector) Then
                    Return 0.234
                End If

                Return 1
            End Get
        End Property

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal map As Controller.MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics, map, allowPageBreak)
        End Sub

        Public Sub Draw(ByVal outdoor As Entity.OutdoorDetails, ByVal item As DrawItemEntity)
            Dim factory As Strings.GeneratorFactory = New Strings.GeneratorFactory()
            ' One generator serves every index, so all labels of the combination come from the
            ' same outdoor, item and Settings.
            Dim generator As Strings.AbstractStringsGenerator = factory.Create(outdoor, item, Settings)
            ' An empty Combination draws nothing at all.
            For index As Integer = 0 To outdoor.Combination.Count - 1
                Dim objectName As String = GetObjectName(outdoor, item, index)
                DrawImage(outdoor, item, objectName, index, generator)
                DrawPipeInformation(objectName, item, index, generator)
                DrawTShape(outdoor, index)
            Next
        End Sub

        Private Function GetObjectName(ByVal outdoor As Entity.OutdoorDetails, item As DrawItemEntity, ByVal index As Integer) As String

            Dim objectName As String
            ' With an item, the first unit takes the item key itself and later units add "_index"
            ' (K, K_1, K_2). Without an item, every name is built from outdoor.No, including index
            ' 0.
            If (Not item Is Nothing) Then
                If (index = 0) Then
                    objectName = item.Key
                Else
                    objectName = $"{item.Key}_{index}"
                End If
            Else
                objectName = $"{outdoor.No}_{index}"
            End If

            Return objectName
        End Function

        Private Sub DrawImage(ByVal outdoor As Entity.OutdoorDetails, ByVal item As DrawItemEntity, ByVal objectName As String, ByVal index As Integer, ByVal generator As Strings.AbstractStringsGenerator)
            Dim fileName As String = outdoor(index, ImageFormat)
            Dim imagePath As String = Combine(ImageDirectory, fileName)
            Using reader As ImageReader = New ImageReader(imagePath)
                Dim bitmap As Image = reader.ReadImage()

                ' Size takes integers, so the scaled values are rounded: a 300-pixel raster width
                ' becomes 70.2 and then 70.
                Dim imageSize = New Size(bitmap.Width * Magnification, bitmap.Height * Magnification)

                Dim imageRect As Rectangle = New Rectangle()
                imageRect.X = CalculateImageX(index, imageSize.Width)
                imageRect.Y = CalculateImageY()
                imageRect.Width = imageSize.Width
                imageRect.Height = imageSize.Height

                ' Master information and legend are positioned from the first image's rectangle,
                ' and they are drawn once per combination and only when an item is given.
                If ((Not item Is Nothing) AndAlso (index = 0)) Then
                    DrawMasterInformation(outdoor, imageRect, generator)
                    DrawLegend(outdoor, imageRect)
                End If

                DrawUnitImage(bitmap, objectName, imageRect)

                If (Not item Is Nothing) Then
                    ' Every unit of the combination registers its hot spot under the same
                    ' item.Key.
                    SetHotSpot(item.Key, item.Type, True)
                End If

                'ユニット名の表記
                Dim unitTagPoint As Point = New Point()
                ' Centres the label horizontally over the image; its Y is fixed and the same for
                ' every unit.
                unitTagPoint.X = imageRect.X + CInt(imageRect.Width / 2)
                unitTagPoint.Y = Constant.QuarterHeight - (Constant.LineSize * 3) + 50
                Dim unitName As String = outdoor.Combination(index)

                ' The centring term cancels between two neighbouring slots, leaving HarfHeight +
                ' QuarterHeight whatever imageSize.Width is. The name's font size is fitted to
                ' that width, with FontSize passed as the base size.
                Dim maxWidth As Integer = CalculateImageX(1, imageSize.Width) - CalculateImageX(0, imageSize.Width)
                Dim unitTagSize As Single = GraphicUtils.CalculateFitFontSize(unitName, maxWidth, FontSize)
                DrawText(objectName, unitName, unitTagPoint.X, unitTagPoint.Y, unitTagSize, True, False)

                'パイプ
                DrawPipeLine(objectName, index, imageRect, generator)
            End Using
        End Sub

        Private Sub DrawMasterInformation(ByVal outdoor As Entity.OutdoorDetails, ByVal imageRect As Rectangle, ByVal generator As Strings.AbstractStringsGenerator)
            'マスター情報（冷媒配管長さ、高低差、付加冷媒量）の表記
            Dim masterInformationPoint As Point = New Point()
            ' Equals CalculateImageX(Count, width) + QuarterHeight. With three units, it lands
            ' where a fourth unit would start, shifted right by one QuarterHeight.
            masterInformationPoint.X = CInt((outdoor.Combination.Count * Constant.HarfHeight + (Constant.HarfHeight - imageRect.Width) / 2) + (Constant.QuarterHeight * (outdoor.Combination.Count + 3)))
            masterInformationPoint.Y = imageRect.Y + (Constant.LineSize * 6)


            ' Passed with no item; the text comes from the generator's "og" entry at 7.5 pt.
            DrawInformationText(Nothing, masterInformationPoint, 7.5F, generator.Generate("og"))
        End Sub


        Private Sub DrawPipeLine(ByVal objectName As String, ByVal index As Integer, ByVal imageRect As Rectangle, generator As Strings.AbstractStringsGenerator)
            ' The first Select draws the compressor pipe, 1.5 wide, as a connected polyline
            ' through consecutive points. Every Y gets +40 when drawn, so a point stored at
            ' imageRect.Bottom - 40 starts exactly at the image bottom.
            Select Case index
                Case 0
                    Dim points As PointCollection = New PointCollection()
                    ' For index 0 the riser is at 3 × QuarterHeight. The line runs from the image
                    ' to the header height GridHeight + QuarterHeight, then left to QuarterHeight,
                    ' then down one more QuarterHeight.
                    points.Add(index * Constant.HarfHeight + (Constant.QuarterHeight * (index + 3)), imageRect.Bottom - 40)
                    points.Add(points(0).X, Constant.GridHeight + Constant.QuarterHeight)
                    points.Add(Constant.QuarterHeight, points(1).Y)
                    points.Add(points(2).X, points(2).Y + Constant.QuarterHeight)

                    For ptIndex As Integer = 0 To points.Count - 2
                        '圧縮機のパイプ
                        DrawLine(points(ptIndex).X, points(ptIndex).Y + 40, points(ptIndex + 1).X, points(ptIndex + 1).Y + 40, 1.5F)
                    Next

                Case Else
                    Dim points As PointCollection = New PointCollection()
                    ' For later units the riser sits at index × HarfHeight + (index + 3) ×
                    ' QuarterHeight. The header then runs left to (index - 1) × HarfHeight +
                    ' HarfHeight / 2 + QuarterHeight.
                    points.Add(index * Constant.HarfHeight + (Constant.QuarterHeight * (index + 3)), imageRect.Bottom - 40)
                    points.Add(points(0).X, Constant.GridHeight + Constant.QuarterHeight)
                    points.Add(((index - 1) * Constant.HarfHeight) + (Constant.HarfHeight / 2) + Constant.QuarterHeight, points(1).Y)

                    For ptIndex As Integer = 0 To points.Count - 2
                        '圧縮機のパイプ
                        DrawLine(points(ptIndex).X, points(ptIndex).Y + 40, points(ptIndex + 1).X, points(ptIndex + 1).Y + 40, 1.5F)
                    Next
            End Select


            ' The second Select draws the thinner control pipes only for indexes 1 to 3; higher
            ' indexes get none. The loops step by 2, so each pair of points is a separate segment
            ' rather than part of a polyline.
            Select Case index
                Case 1
                    Dim points As PointCollection = New PointCollection()
                    ' Index 1 draws a riser at HarfHeight / 2.5 + 2 × QuarterHeight and another at
                    ' HarfHeight + HarfHeight / 2.5 + 3 × QuarterHeight. Both end at QuarterHeight
                    ' × 4.5 - 20, and a horizontal bar joins their tops.
                    points.Add((0 * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 1)), imageRect.Bottom - 40)
                    points.Add(points(0).X, Constant.QuarterHeight * 4.5 - 20)

                    points.Add((index * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 2)), points(0).Y)
                    points.Add(points(2).X, points(1).Y)
                    ' Points 4 and 5 form that horizontal bar between the two riser tops.
                    points.Add(points(0).X, points(1).Y)
                    points.Add(points(2).X, points(1).Y)

                    For ptIndex As Integer = 0 To points.Count - 2 Step 2
                        '台数制御のパイプ
                        DrawLine(points(ptIndex).X, points(ptIndex).Y + 40, points(ptIndex + 1).X, points(ptIndex + 1).Y + 40, 1.0F)
                    Next

                    '名称
                    Dim textPoint As Point = New Point()
                    ' For index 1 this gives X = 2 × HarfHeight + QuarterHeight / 2; Y is the
                    ' riser top plus the usual 40.
                    textPoint.X = (index * Constant.HarfHeight * 2) + (Constant.QuarterHeight / 2)
                    textPoint.Y = points(3).Y + 40
                    DrawText(objectName, generator.GenerateString("B"), textPoint.X, textPoint.Y, FontSize, False, False)


                Case 2
                    Dim points As PointCollection = New PointCollection()
                    ' Index 2 adds a riser under its own unit and a horizontal back to the second
                    ' riser X from case 1, which extends the control line to the right.
                    points.Add((2 * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 2)), imageRect.Bottom - 40)
                    points.Add(points(0).X, Constant.QuarterHeight * 4.5 - 20)

                    points.Add((1 * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 1)), points(1).Y)
                    points.Add(points(0).X, points(1).Y)

                    For ptIndex As Integer = 0 To points.Count - 2 Step 2
                        '台数制御のパイプ
                        DrawLine(points(ptIndex).X, points(ptIndex).Y + 40, points(ptIndex + 1).X, points(ptIndex + 1).Y + 40, 1.0F)
                    Next


                Case 3
                    Dim points As PointCollection = New PointCollection()
                    ' Index 3 repeats the pattern one slot further on, joining back to the riser X
                    ' of index 2.
                    points.Add((3 * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 2)), imageRect.Bottom - 40)
                    points.Add(points(0).X, Constant.QuarterHeight * 4.5 - 20)

                    points.Add((2 * Constant.HarfHeight) + (Constant.HarfHeight / 2.5) + (Constant.QuarterHeight * (index + 1)), points(1).Y)
                    points.Add(points(0).X, points(1).Y)

                    For ptIndex As Integer = 0 To points.Count - 2 Step 2
                        '台数制御のパイプ
                        DrawLine(points(ptIndex).X, points(ptIndex).Y + 40, points(ptIndex + 1).X, points(ptIndex + 1).Y + 40, 1.0F)
                    Next

            End Select
        End Sub


        'パイプ名称の表記
        Private Sub DrawPipeInformation(ByVal objectName As String, ByVal item As DrawItemEntity, ByVal index As Integer, generator As Strings.AbstractStringsGenerator)
            ' Each index labels the pipes drawn for it. Index 0 gets the "PL1" block, indexes 1 to
            ' 3 get two left-aligned strings each, and higher indexes get no labels.
            Select Case index
                Case 0
                    Dim infoPoint As Point = New Point()
                    infoPoint.X = Constant.QuarterWidth + (Constant.LineSize * 6)
                    infoPoint.Y = (Constant.QuarterHeight * 7) - (Constant.LineSize * 6) + 40
                    DrawInformationText(item, infoPoint, FontSize, generator.Generate("PL1"))

                Case 1
                    Dim pt As PointCollection = New PointCollection()
                    Dim text As List(Of String) = New List(Of String)
                    ' Both labels of index 1 sit at the same height, QuarterHeight × 4 + 10 (+40
                    ' when drawn). The second is one slot, HarfHeight + QuarterHeight, to the
                    ' right of the first.
                    pt.Add(CInt((index * Constant.HarfHeight) + (Constant.QuarterHeight * (index + 0.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 4) + 10)
                    pt.Add(CInt(((index + 1) * Constant.HarfHeight) + (Constant.QuarterHeight * (index + 1.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 4) + 10)

                    text.Add(generator.GenerateString("PLa"))
                    text.Add(generator.GenerateString("PLb"))

                    For ptIndex As Integer = 0 To pt.Count - 1
                        DrawText(objectName, text(ptIndex), pt(ptIndex).X, pt(ptIndex).Y + 40, FontSize, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                    Next

                Case 2
                    Dim pt As PointCollection = New PointCollection()
                    Dim text As List(Of String) = New List(Of String)
                    pt.Add(CInt(((index + 1) * Constant.HarfHeight) + (Constant.QuarterHeight * (index + 1.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 4) + 10)
                    ' The second label drops to QuarterHeight × 5.6 and moves back to the previous
                    ' unit's slot, at (index - 1) × HarfHeight + (index - 0.5) × QuarterHeight.
                    pt.Add(CInt(((index - 1) * Constant.HarfHeight) + (Constant.QuarterHeight * ((index - 1) + 0.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 5.6))

                    text.Add(generator.GenerateString("PLc"))
                    text.Add(generator.GenerateString("PLA"))

                    For ptIndex As Integer = 0 To pt.Count - 1
                        DrawText(objectName, text(ptIndex), pt(ptIndex).X, pt(ptIndex).Y + 40, FontSize, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                    Next

                Case 3
                    Dim pt As PointCollection = New PointCollection()
                    Dim text As List(Of String) = New List(Of String)
                    pt.Add(CInt(((index + 1) * Constant.HarfHeight) + (Constant.QuarterHeight * (index + 1.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 4) + 10)
                    ' Works out to the same X as case 2's formula, (index - 1) × HarfHeight +
                    ' (index - 0.5) × QuarterHeight.
                    pt.Add(CInt(((index - 1) * Constant.HarfHeight) + (Constant.QuarterHeight * (index - 2 + 1.5))) - (Constant.LineSize * 4), (Constant.QuarterHeight * 5.6))

                    text.Add(generator.GenerateString("PLd"))
                    text.Add(generator.GenerateString("PLB"))

                    For ptIndex As Integer = 0 To pt.Count - 1
                        DrawText(objectName, text(ptIndex), pt(ptIndex).X, pt(ptIndex).Y + 40, FontSize, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
                    Next

            End Select
        End Sub

        Private Sub DrawTShape(ByVal outdoor As Entity.OutdoorDetails, ByVal index As Integer)
            ' Each T-shape joins a unit to the one before it, so index 0 has none and index n uses
            ' the (n - 1)th T-shape image and name.
            If index <= 0 Then Return

            Dim fileName As String = outdoor.TShapeImage(index - 1, ImageFormat)
            Dim imagePath As String = Combine(ImageDirectory, fileName)

            ' A missing T-shape image file is skipped without drawing anything.
            If (Not System.IO.File.Exists(imagePath)) Then Return

            Using reader = New ImageReader(imagePath)
                Dim bitmap As Image = reader.ReadImage()
                Dim tagName As String = outdoor.TShapeName(index - 1)
                Dim IdName As String = $"{tagName}_{index}"

                Dim imageRect As Rectangle = New Rectangle()
                ' Aligns the bitmap's right edge with index × (HarfHeight + QuarterHeight) +
                ' LineSize. This bitmap is not scaled by Magnification.
                imageRect.X = (index * (Constant.HarfHeight + Constant.QuarterHeight)) - bitmap.Width + Constant.LineSize
                ' Puts the bitmap's bottom at GridHeight + QuarterHeight + 40, which is the drawn
                ' height of the header pipe from DrawPipeLine.
                imageRect.Y = Constant.GridHeight + Constant.QuarterHeight + 40 - bitmap.Height

                'iptデータの座標系とし、実物の見栄えを確認後、決定した。
                If ImageFormat = ImageFormats.Vector Then
                    imageRect.Y += 3
                End If

                imageRect.Width = bitmap.Width
                imageRect.Height = bitmap.Height

                DrawUnitImage(bitmap, IdName, imageRect)

                'ユニット名の表記
                Dim unitName As String = tagName
                Dim unitTagPoint As Point = New Point()
                unitTagPoint.X = imageRect.X + CInt(imageRect.Width / 2) + Constant.LineSize + 2
                unitTagPoint.Y = (Constant.QuarterHeight * 5.6) + 40
                ' IdName ties the label to the T-shape image; the label uses the 6 pt DxfFontSize.
                DrawText(IdName, unitName, unitTagPoint.X, unitTagPoint.Y, DxfFontSize, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Right)
            End Using
        End Sub

        Private Sub DrawLegend(ByVal outdoor As Entity.OutdoorDetails, ByVal imageRect As Rectangle)
            ' Equals CalculateImageX(Count, width) + 7 × QuarterHeight + 4 × LineSize, which puts
            ' the legend six quarters and four line sizes right of the master information.
            Dim x As Integer = CInt((outdoor.Combination.Count * Constant.HarfHeight + (Constant.HarfHeight - imageRect.Width) / 2) + (Constant.QuarterHeight * (outdoor.Combination.Count + 9))) + (Constant.LineSize * 4)
            Dim point As Point = New Point()
            point.X = x
            ' Raises the legend above the first image's top by one quarter plus three line sizes.
            point.Y = imageRect.Y - Constant.QuarterHeight - (Constant.LineSize * 3)
            Dim legend As LegendElement = New LegendElement(Me) With {
                    .IsDrawableThreePipe = IsFlex(outdoor.UnitType)
            }
            legend.Draw(point)
        End Sub

        Private Function CalculateImageX(ByVal index As Integer, ByVal imageWidth As Integer) As Integer
            ' Slots are HarfHeight + QuarterHeight apart, and the image is centred in a
            ' HarfHeight-wide slot. Index 0 starts at 2 × QuarterHeight, and index 1 at HarfHeight
            ' + (HarfHeight - width) / 2 + 3 × QuarterHeight.
            Return CInt((index * Constant.HarfHeight) + ((Constant.HarfHeight - imageWidth) / 2) + (Constant.QuarterHeight * (index + 2)))
        End Function

        Private Function CalculateImageY() As Integer
            ' Every unit image shares this top, and the master information and legend are placed
            ' relative to it.
            Return Constant.QuarterHeight + 40
        End Function


    End Class

End Namespace
