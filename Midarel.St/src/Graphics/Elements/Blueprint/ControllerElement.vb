' Draws one lineage's controller area of a blueprint: the unit images with model-name captions,
' then the connection lines, the schedule timer and the controller wiring. Draw is the entry point
' and calls DrawImage and then DrawConnectLine. Each of those takes the first compliant setting
' and the first on/off setting connected to the lineage's No from the central controller settings.
' Shapes come from the drawing through fixed identifiers and are passed to DrawUnitImage, DrawText
' and DrawDesign. Missing unit, schedule-timer or wiring data raises ApplicationException.
Imports System.Drawing
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design.DesignDraw

Namespace Graphics.Elements.Blueprint

    ''' <summary>
    ''' cːg[S[iRCgj
    ''' </summary>
    Public Class ControllerElement
        Inherits AbstractElement

#Region "RX^"

        ''' <summary>
        ''' tHgT
        ''' </summary>
        Private Const FontSize As Single = 16

        ''' <summary>
        ''' }ł
        ''' </summary>
        Private _drawing As Entity.DrawingEntity

        ''' <summary>
        ''' f
        ''' </summary>
        Private _lineage As DrawLineageEntity

        ''' <summary>
        ''' RXgg
        ''' </summary>
        ''' <param name="baseGraphics">IForms</param>
        ''' <param name="drawing">}ł</param>
        ''' <param name="lineage">f</param>
        Public Sub New(baseGraphics As IDesignGraphics, drawing As Entity.DrawingEntity, lineage As DrawLineageEntity)
            MyBase.New(baseGraphics)
            _drawing = drawing
            _lineage = lineage
        End Sub

#End Region

        Public Sub Draw()
            DrawImage()
            DrawConnectLine()
        End Sub

        ''' <summary>
        ''' }łǂݍ
        ''' </summary>
        Private Sub DrawImage()
            Dim centralController = Settings.CentralControllerSetting

            ' Only the first connected compliant setting counts, so any number of connected
            ' settings still draws a single unit.
            Dim compliantSetting = centralController.CompliantSettings.FirstOrDefault(Function(s) s.IsConnected(_lineage.No))
            If Not compliantSetting Is Nothing Then
                DrawCentralControllerUnit(ControllerType.Compliant, "Compliant", 20)
            End If

            Dim onoffSetting = centralController.OnOffSettings.FirstOrDefault(Function(s) s.IsConnected(_lineage.No))
            If Not onoffSetting Is Nothing Then
                ' When both controllers are connected, the on/off unit uses the "OnOffController"
                ' shapes. On its own it reuses the "Compliant" shapes, so it sits where a
                ' compliant unit would. Its caption offset is 28 rather than 20.
                If Not compliantSetting Is Nothing Then
                    DrawCentralControllerUnit(ControllerType.OnOff, "OnOffController", 28)
                Else
                    DrawCentralControllerUnit(ControllerType.OnOff, "Compliant", 28)
                End If
            End If
        End Sub

        ''' <summary>
        ''' _VRggj
        ''' </summary>
        Private Sub DrawCentralControllerUnit(controllerType As ControllerType, objectIdentifier As String, textOffset As Integer)

            System.Threading.Thread.Sleep(1)

            ' The identifier gets "Unit" appended, so "Compliant" looks up "CompliantUnit". An
            ' empty result aborts the drawing.
            Dim collection = _drawing.GetBlueprintCollection(objectIdentifier & "Unit", True)
            If collection.Count = 0 Then
                Throw New ApplicationException("Blueprint Data None.")
            End If

            Dim model = Equipment.GetControllerModel(controllerType)
            ' An ImageFormat of 0 selects the model's Image file, and any other value selects its
            ' Metafile. The chosen name is then joined to ImageDirectory.
            Dim imagePath = Path.Combine(ImageDirectory, If(ImageFormat = 0, model.Image, model.Metafile))
            Using reader As New ImageReader(imagePath)

                ' }łǉ
                Dim image = reader.ReadImage()
                ' Only the first blueprint element's bounds place the image, even when the
                ' collection holds several.
                Dim rect = collection(0).Bounds
                DrawUnitImage(image, objectIdentifier, rect)
                ' The caption is left-aligned at the image's left edge, below its bottom. For
                ' example, a bottom of 300 with offset 28 puts the text at y 328 in size 16.
                DrawText(objectIdentifier, model.Name, rect.X, rect.Bottom + textOffset, FontSize, False, False, ObjectHAlignments.Left)

            End Using

        End Sub

        ''' <summary>
        ''' nǉ
        ''' </summary>
        Private Sub DrawConnectLine()
            Dim centralController = Settings.CentralControllerSetting

            ' With no compliant and no on/off controllers configured, no lines, timer or wiring
            ' are drawn.
            If centralController.CompliantCount = 0 AndAlso centralController.OnOffCount = 0 Then Exit Sub

            '\NgȂmFB
            Dim compliantSetting = centralController.CompliantSettings.FirstOrDefault(Function(s) s.IsConnected(_lineage.No))
            ' These are the same lookups DrawImage makes, so the drawn lines match the units drawn
            ' for this lineage.
            Dim onoffSetting = centralController.OnOffSettings.FirstOrDefault(Function(s) s.IsConnected(_lineage.No))

            ''SR
            If Not compliantSetting Is Nothing Then

                ' SRCc(R)̃Cǉ
                DrawCompliantLine()

                ' qnonoffȂꍇA^CccZRp̐ez
                If onoffSetting Is Nothing Then
                    ' The resulting line sets are: compliant only draws CompliantLine plus
                    ' WithoutOnOffControllerLine; both draw CompliantLine plus
                    ' OnOffControllerLine; on/off only draws WithoutOnOffControllerLine.
                    DrawWithoutOnOffControllerLine()
                End If

            End If

            ''in/offR
            If Not onoffSetting Is Nothing Then

                ' qɍsؑ֒nonoffĂ݂B
                If Not compliantSetting Is Nothing Then
                    ' gݍqA f[^[A~}[LύX\ȏitj
                    DrawOnOffControllerLine()
                Else
                    ' qȂArbgݍݏitj
                    DrawWithoutOnOffControllerLine()
                End If

            End If

            ' eR݂meĂꍇ
            If Not compliantSetting Is Nothing OrElse Not onoffSetting Is Nothing Then

                ' `}[z
                DrawScheduleTimer()
                ' Rz
                DrawControllerWiring()

            End If

        End Sub

        ''' <summary>
        ''' OnOffR<br/>
        ''' loNo<br/>
        ''' 2SRAbgg݂̏ꍇ
        ''' </summary>
        Private Sub DrawOnOffControllerLine()
            DrawDesign(_drawing.GetBlueprintCollection("OnOffControllerLine", True))
        End Sub

        ''' <summary>
        ''' OnOffRȂ<br/>
        ''' loNo<br/>
        ''' }[Lł܂ނPĂꍇ
        ''' </summary>
        Private Sub DrawWithoutOnOffControllerLine()
            DrawDesign(_drawing.GetBlueprintCollection("WithoutOnOffControllerLine", True))
        End Sub

        ''' <summary>
        ''' SRReN<br/>
        ''' loNo<br/>
        ''' }[Lł܂ނPĂꍇ
        ''' </summary>
        Private Sub DrawCompliantLine()
            ' None of these three line helpers checks for an empty collection, so whatever the
            ' lookup returns goes straight to DrawDesign.
            DrawDesign(_drawing.GetBlueprintCollection("CompliantLine", True))
        End Sub

        ''' <summary>
        ''' `}[ǉ
        ''' </summary>
        Private Sub DrawScheduleTimer()

            ' `}[ȂmF
            If Not Settings.CentralControllerSetting.IsConnectedScheduleTimer Then Exit Sub

            ' `}[灐łǉ
            Dim startCollection = _drawing.GetBlueprintCollection("ScheduleTimerUnit", True)
            ' The connection flag alone is not enough, because the drawing must also contain
            ' ScheduleTimerUnit shapes.
            If startCollection.Count = 0 Then
                Throw New ApplicationException("ScheduleTimerUnit Data None.")
            End If

            Dim model = Equipment.GetControllerModel(ControllerType.ScheduleTimer)
            Dim imagePath = Path.Combine(ImageDirectory, If(ImageFormat = 0, model.Image, model.Metafile))
            Using reader As New ImageReader(imagePath)

                ' }
                Dim simage = reader.ReadImage()
                Dim stimer = startCollection(0)
                Dim rect As New Rectangle
                ' The rectangle is rebuilt from the element's edges. For example, Left 100 and
                ' Right 160 give X 100 and Width 60, and the height is derived the same way.
                rect.X = stimer.Left
                rect.Y = stimer.Top
                rect.Width = stimer.Right - stimer.Left
                rect.Height = stimer.Bottom - stimer.Top
                DrawUnitImage(simage, "ScheduleTimer", rect)
                ' The timer caption always sits 20 below the image, like the compliant unit's
                ' caption.
                DrawText("ScheduleTimer", model.Name, rect.X, rect.Bottom + 20, FontSize, False, False, ObjectHAlignments.Left)

            End Using

            ' `}[R
            DrawDesign(_drawing.GetBlueprintCollection("ScheduleTimerLine", True))

        End Sub

        ''' <summary>
        ''' Rzǉ
        ''' </summary>
        Private Sub DrawControllerWiring()

            ' Parts are collected first so they can be checked for emptiness together and drawn in
            ' one DrawDesign call, in the order wiring line, controller line, electrical
            ' protection.
            Dim collection As New DesignCollection()

            ' Rĉd[bȂꍇ
            If Settings.OptionSetting.IsOutputWiring() Then
                collection.AddRange(_drawing.GetBlueprintCollection("ControllerWiringLine", True))
            End If

            collection.AddRange(_drawing.GetBlueprintCollection("ControllerLine", True))

            ' dیRݒɈˑ
            If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then
                collection.AddRange(_drawing.GetBlueprintCollection("ControllerElectricalProtection", True))
            End If

            ' The exception fires only when all included sources are empty. An empty
            ' ControllerLine still draws if an optional part contributed shapes.
            If collection.Count = 0 Then
                Throw New ApplicationException("Blueprint Data None.")
            End If
            DrawDesign(collection)

        End Sub

    End Class

End Namespace
