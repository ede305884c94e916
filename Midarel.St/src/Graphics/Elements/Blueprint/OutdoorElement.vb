' Draws an outdoor unit on the blueprint in three passes, which Draw runs in order. First comes
' one image per unit in the outdoor combination, laid out left to right with a model label and
' horsepower above each. Next comes the title table, delegated to OutdoorTitleElement drawing
' through this element. Last, for each combination member, come the connection, piping, wiring,
' power-supply and T-shape blueprints taken from the drawing, with lookups numbered from 1 in
' combination order. An unsupported power supply method or an empty blueprint set ends the draw
' with an exception.
Imports Midarel.St.Graphics.Elements.Blueprint.Component
Imports Midarel.St.Entity
Imports Midarel.St.Graphics.Strings

Namespace Graphics.Elements.Blueprint
    ''' <summary>
    ''' 屋外機図の描画を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OutdoorElement
        Inherits AbstractElement

#Region "       CONSTRUCTOR"

        ''' <summary>
        ''' 新しいインスタンスを作成します。
        ''' </summary>
        ''' <param name="baseGraphics"></param>
        ''' <param name="drawing"></param>
        ''' <remarks></remarks>
        Public Sub New(baseGraphics As IDesignGraphics, drawing As Entity.DrawingEntity, defaultDrawing As Func(Of Entity.DocumentDrawingEntity))
            MyBase.New(baseGraphics)
            Me._drawing = drawing
            ' Passed through unchanged to OutdoorTitleElement when the title is drawn.
            Me._defauntDrawing = defaultDrawing
        End Sub

#End Region

#Region "       CONST"

        ''' <summary>
        ''' 容量タイトルのフォントサイズを取得します。
        ''' </summary>
        ''' <remarks></remarks>
        Private Const CapacityFontSize As Integer = 10

#End Region

#Region "       Params"

        ''' <summary>
        ''' ドローイングを取得します。
        ''' </summary>
        ''' <remarks></remarks>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>
        ''' デフォルトドローイングを取得します。
        ''' </summary>
        ''' <remarks></remarks>
        Private _defauntDrawing As Func(Of Entity.DocumentDrawingEntity)

        ''' <summary>
        ''' 倍率を取得します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property Magnification As Double
            Get
                ' Vector images keep their own size; other formats are scaled by 3.19 in both
                ' directions, so a 50 x 40 bitmap is drawn at 160 x 128 after CInt rounding.
                Return If(Me.ImageFormat = ImageFormat.Vector, 1.0, 3.19)
            End Get
        End Property

#End Region

#Region "       Methods"

        ''' <summary>
        ''' ID：OutdoorにOutdoor図を描画します。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Public Sub Draw(unit As DrawItemEntity)

            System.Threading.Thread.Sleep(1)

            DrawImage(unit)
            DrawTitle(unit)
            ' If DrawConnectLine throws, the images and the title have already been drawn.
            DrawConnectLine(unit)

        End Sub

#Region "       Draw Image"

        ''' <summary>
        ''' 画像の描画を行います。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawImage(unit As DrawItemEntity)
            Dim outdoor As OutdoorDetails = unit.DrawUnit

            ' Each combination entry gets its own image; the OutdoorDetails indexer picks the file
            ' for that position and the current ImageFormat.
            Dim combination As List(Of String) = outdoor.Combination
            For index As Integer = 0 To combination.Count - 1
                Dim path As String = IO.Path.Combine(ImageDirectory, outdoor(index, ImageFormat))

                Using reader As New ImageReader(path)

                    Dim bitmap = reader.ReadImage
                    ' The scaled size is passed to the overload below, which places and draws with
                    ' it rather than with the bitmap's own size.
                    Dim imageSize As New Size(CInt(bitmap.Width * Magnification), CInt(bitmap.Height * Magnification))

                    DrawImage(unit, outdoor, bitmap, imageSize, index, combination(index))
                End Using

            Next index
        End Sub

        ''' <summary>
        ''' 画像の描画を行います。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <param name="outdoor"></param>
        ''' <param name="bitmap"></param>
        ''' <param name="index"></param>
        ''' <remarks></remarks>
        Private Sub DrawImage(unit As DrawItemEntity, outdoor As OutdoorDetails, bitmap As Image, size As Size, index As Integer, combinationName As String)
            Dim rect As New Rectangle
            ' Images step right by one image width per index, with the first shifted by (168 -
            ' width) / 2 plus 168 plus HarfGrid minus 40. For a 100-wide image, index 0 gives 34 +
            ' 168 + HarfGrid - 40 = 162 + HarfGrid, and index 1 gives 262 + HarfGrid.
            rect.X = CInt(size.Width * index + (168 - size.Width) / 2 + 168 + Constant.HarfGrid) - 40
            ' Vertically centred on Y 188: a 60-high image spans 158 to 218.
            rect.Y = 188 - CInt(size.Height / 2)
            rect.Width = size.Width
            rect.Height = size.Height

            ' Suffixing the index gives each image of the same unit its own key.
            Dim key As String = String.Format("{0}_{1}", unit.Key, index)
            DrawUnitImage(bitmap, key, rect)

            Dim powerCapacity As Double = Equipment.GetOutdoorCapacityHp(outdoor.UnitType, combinationName)

            Dim text As New System.Text.StringBuilder
            Dim capacityText As String = Nothing

            ' combinationName must contain a hyphen; otherwise IndexOf returns -1 and the
            ' Substring calls throw. Only the first image gets the part before the hyphen, e.g.
            ' "ABC" from "ABC-123".
            If index = 0 Then
                capacityText = combinationName.Substring(0, combinationName.IndexOf("-"))
            End If

            ' Every image gets the part from the hyphen on, hyphen included ("-123"), then a new
            ' line with the horsepower and the power unit mark.
            text.AppendLine(combinationName.Substring(combinationName.IndexOf("-")))
            text.Append(powerCapacity & PhysicalUnitStrings.GetMark(Settings.OptionSetting.View.PowerUnit))

            Dim powerPosition As New Point
            powerPosition.X = rect.X + 16
            ' Labels sit 8 x 15 = 120 above the image top for PDF export and 8 x 13 = 104
            ' otherwise. The prefix is right-aligned at the image's left X and the rest is
            ' left-aligned 16 further right, on the same Y.
            powerPosition.Y = rect.Y - (8 * If(Me.ExportType = ExportType.Pdf, 15, 13))

            If Not String.IsNullOrEmpty(capacityText) Then
                DrawText(unit.Key, capacityText, rect.X, powerPosition.Y, CapacityFontSize, False, False, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Right)
            End If

            DrawText(unit.Key, text.ToString(), powerPosition.X, powerPosition.Y, CapacityFontSize, False, False, Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)

        End Sub

#End Region

        Private Sub DrawTitle(unit As DrawItemEntity)
            ' The title element is given this element as its graphics, so it draws to the same
            ' target.
            Dim element As New OutdoorTitleElement(Me, _drawing, _defauntDrawing)
            element.Draw(unit)
        End Sub

        ''' <summary>
        ''' 接続線を描画します。
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Private Sub DrawConnectLine(unit As DrawItemEntity)
            System.Threading.Thread.Sleep(1)

            Dim outdoor As OutdoorDetails = unit.DrawUnit

            ' The power-supply names depend only on the outdoor details, so they are built once
            ' and reused for every combination member.
            Dim powerSupplyLines As IEnumerable(Of String) = GetPowerSupplyIDList(outdoor.PowerSupply, outdoor.PhaseSystem, outdoor.SetLevel)
            Dim generator As Strings.AbstractStringsGenerator = New Strings.GeneratorFactory().Create(outdoor, unit, Settings)
            For offset = 0 To outdoor.Combination.Count - 1
                ' Blueprint groups are numbered from 1, so the member at offset 0 looks up index
                ' 1.
                Dim index As Integer = offset + 1

                Dim blueprints As New Entity.DesignCollection
                blueprints.AddRange(_drawing.GetBlueprintCollection("OutdoorLine", index, True))
                If Settings.OptionSetting.IsOutputPiping() Then
                    blueprints.AddRange(_drawing.GetBlueprintCollection("OutdoorPipingLine", index, True))

                    ' Each piping text blueprint gets, as its Text, the string the generator
                    ' produces for its Name before it is added.
                    For Each blueprint As Entity.DesignEntity In _drawing.GetBlueprintCollection("OutdoorText", index, True).Clone
                        blueprint.Text = generator.GenerateString(blueprint.Name)
                        blueprints.Add(blueprint)
                    Next

                End If

                If Settings.OptionSetting.IsOutputWiring() Then
                    blueprints.AddRange(_drawing.GetBlueprintCollection("OutdoorWiringLine", index, True))
                End If

                For Each powerSupplyLineName In powerSupplyLines
                    blueprints.AddRange(_drawing.GetBlueprintCollection(powerSupplyLineName, index, True))
                Next

                ' The first member never gets T-shape blueprints; the member at offset n takes
                ' TShapeName(n - 1), so offset 1 uses TShapeName(0).
                If (offset > 0) AndAlso Settings.OptionSetting.IsOutputPiping() Then
                    blueprints.AddRange(_drawing.GetBlueprintCollection("TShapeLine", index, True))
                    For Each blueprint As Entity.DesignEntity In _drawing.GetBlueprintCollection("TShapeName", index, True).Clone
                        blueprint.Text = outdoor.TShapeName(offset - 1)
                        blueprints.Add(blueprint)
                    Next

                End If

                ' If a member finds no blueprint in any looked-up group, the draw stops with an
                ' exception; members before it have already been drawn.
                If blueprints.Count <= 0 Then
                    Throw New ApplicationException("Blueprint Data None.")
                End If

                DrawDesign(blueprints)
            Next offset
        End Sub

        ''' <summary>
        ''' Returns six blueprint group names from general to specific, and DrawConnectLine adds
        ''' every group found under them. For bulk supply, phase P, frequency F, customer C and
        ''' level 2 they are PowerSupplyBulk, PowerSupplyBulk_P, PowerSupplyBulkF,
        ''' PowerSupplyBulk_F_C, PowerSupplyBulk_F_C_P and PowerSupplyBulk_F_C_2; the third joins
        ''' the ID and frequency with no separator.
        ''' </summary>
        Private Function GetPowerSupplyIDList(powerSupply As Integer, phaseSystem As PhaseSystem, setLevel As Integer) As IEnumerable(Of String)
            Dim result As New List(Of String)

            Dim powerSupplyID As String = GetPowerSupplyID(powerSupply)
            Dim powerSupplyPhaseID As String = String.Format("{0}_{1}", powerSupplyID, phaseSystem.ToString)
            Dim powerSupplyStrength As String = powerSupplyID & Settings.Frequency

            Dim custructPowerSupplyID As String = String.Format("{0}_{1}_{2}", powerSupplyID, Settings.Frequency, Settings.Customer)
            Dim custructPowerSupplyPhaseID As String = String.Format("{0}_{1}", custructPowerSupplyID, phaseSystem.ToString)
            Dim custructPowerSupplyLevelID As String = String.Format("{0}_{1}", custructPowerSupplyID, setLevel)

            result.Add(powerSupplyID)
            result.Add(powerSupplyPhaseID)
            result.Add(powerSupplyStrength)
            result.Add(custructPowerSupplyID)
            result.Add(custructPowerSupplyPhaseID)
            result.Add(custructPowerSupplyLevelID)

            Return result

        End Function

        ''' <summary>
        ''' Maps supply methods 0, 1 and 2 to their blueprint prefixes. Any other value throws
        ''' ArgumentException, which propagates out of DrawConnectLine after the images and title
        ''' are drawn.
        ''' </summary>
        Private Function GetPowerSupplyID(powerSupply As Integer) As String
            Select Case powerSupply
                Case 0 'Individual
                    Return "PowerSupplyIndividual"
                Case 1 'Bulk
                    Return "PowerSupplyBulk"
                Case 2 'CrossWire
                    Return "PowerSupplyCrossWire"
                Case Else
                    Throw New ArgumentException("無効な電源供給方法です。", NameOf(powerSupply))
            End Select
        End Function

#End Region

    End Class
End Namespace
