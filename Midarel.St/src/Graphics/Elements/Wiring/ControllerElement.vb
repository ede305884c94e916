' Draws the controller part of a wiring diagram for one unit lineage: controller unit images
' first, then their connecting lines, then schedule timers, in that order through Draw. Each of
' the three controller kinds in Settings.CentralControllerSetting (central, on/off, compliant) is
' tested against the lineage's No through IsConnected. A kind is drawn at most once, even when
' several of its settings match. Geometry comes from design collections fetched by name from the
' drawing entity, and images are read from ImageDirectory in the current ImageFormat. Each drawn
' unit image or design set is followed by OffsetObject(50, 100), and a required design collection
' that is empty raises ApplicationException.
Imports System.Drawing
Imports Midarel.Entity
Imports Midarel.St.Entity

Namespace Graphics.Elements.Wiring
    Public Class ControllerElement
        Inherits AbstractElement

#Region " Private Member "

        ''' <summary>
        ''' Lineage whose No is matched against every controller setting; only settings connected to
        ''' it produce any output.
        ''' </summary>
        Private _unit As DrawLineageEntity
        ''' <summary>
        ''' Source of every named design collection used here, both for image placement and for line
        ''' geometry.
        ''' </summary>
        Private _drawing As Entity.DrawingEntity

#End Region

#Region " Constructor "

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal unit As DrawLineageEntity, ByVal drawing As Entity.DrawingEntity)
            MyBase.New(baseGraphics)

            _unit = unit
            _drawing = drawing
        End Sub

#End Region

#Region " Public Method "

        ''' <summary>
        ''' Runs the three passes in a fixed order. An ApplicationException from an earlier pass
        ''' propagates out and leaves the later passes undrawn.
        ''' </summary>
        Public Sub Draw()
            DrawUnit()
            DrawConnectLine()
            DrawScheduleTimer()
        End Sub

#End Region

#Region " Private Method "

        ''' <summary>
        ''' Each kind is checked independently, so a lineage connected to all three kinds gets all
        ''' three unit image sets. Within one kind, Exit For stops at the first matching setting, so
        ''' that kind's images are drawn once however many settings match.
        ''' </summary>
        Private Sub DrawUnit()
            Dim centralController As CentralControllerEntity = Settings.CentralControllerSetting

            ' 中央リモコン
            If centralController.CentralCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.CentralSettings
                    If setting.IsConnected(_unit.No) Then
                        DrawCentralControllerUnit()
                        Exit For
                    End If
                Next
            End If
            ' ON/OFFコントローラー
            If centralController.OnOffCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.OnOffSettings
                    If setting.IsConnected(_unit.No) Then
                        DrawOnOffControllerUnit()
                        Exit For
                    End If
                Next
            End If
            ' コンプライアント
            If centralController.CompliantCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.CompliantSettings
                    If setting.IsConnected(_unit.No) Then
                        DrawCompliantUnit()
                        Exit For
                    End If
                Next
            End If
        End Sub

        Private Sub DrawCentralControllerUnit()
            ' Every design in the collection receives the same image, placed by that design's
            ' bounding box. An empty collection is treated as missing data rather than as nothing
            ' to draw.
            Dim centralControllerDesigns As DesignCollection = _drawing.GetWiringCollection("CentralControllerUnit")
            If centralControllerDesigns.Count = 0 Then
                Throw New ApplicationException("Wiring Data None.")
            End If

            ' The export format picks the file: the raster image name for ImageFormats.Raster,
            ' otherwise the metafile name.
            Dim model As Midarel.Entity.ControllerModel = Equipment.GetControllerModel(2)
            Dim imageFile As String = String.Empty
            If ImageFormat = ImageFormats.Raster Then
                imageFile = IO.Path.Combine(ImageDirectory, model.Image)
            Else
                imageFile = IO.Path.Combine(ImageDirectory, model.Metafile)
            End If

            ' One image is read per call and reused for every design in the collection.
            Using imageReader As ImageReader = New ImageReader(imageFile)
                Dim unitImage As Image = imageReader.ReadImage

                For Each design As DesignEntity In centralControllerDesigns
                    Dim imageRect As Rectangle = Nothing
                    imageRect.X = design.Left
                    imageRect.Y = design.Top
                    ' Width and height come from the design's edges: Left 100, Right 250, Top 40
                    ' and Bottom 120 give a 150 by 80 rectangle at (100, 40).
                    imageRect.Width = design.Right - design.Left
                    imageRect.Height = design.Bottom - design.Top
                    ' The key passed with the image is fixed for this kind, so all central
                    ' controller images drawn for the lineage share it.
                    DrawUnitImage(unitImage, "CentralController", imageRect)
                    OffsetObject(50, 100)
                Next
            End Using
        End Sub

        Private Sub DrawOnOffControllerUnit()
            ' Same steps as DrawCentralControllerUnit, using the OnOffControllerUnit designs,
            ' controller model 3 and the key OnOffController.
            Dim centralControllerDesigns As DesignCollection = _drawing.GetWiringCollection("OnOffControllerUnit")
            If centralControllerDesigns.Count = 0 Then
                Throw New ApplicationException("Wiring Data None.")
            End If

            Dim model As Midarel.Entity.ControllerModel = Equipment.GetControllerModel(3)
            Dim imageFile As String = String.Empty
            If ImageFormat = ImageFormats.Raster Then
                imageFile = IO.Path.Combine(ImageDirectory, model.Image)
            Else
                imageFile = IO.Path.Combine(ImageDirectory, model.Metafile)
            End If

            Using imageReader As ImageReader = New ImageReader(imageFile)
                Dim unitImage As Image = imageReader.ReadImage

                For Each design As DesignEntity In centralControllerDesigns
                    Dim imageRect As Rectangle = New Rectangle()
                    imageRect.X = design.Left
                    imageRect.Y = design.Top
                    imageRect.Width = design.Right - design.Left
                    imageRect.Height = design.Bottom - design.Top
                    DrawUnitImage(unitImage, "OnOffController", imageRect)
                    OffsetObject(50, 100)
                Next
            End Using
        End Sub

        Private Sub DrawCompliantUnit()
            ' Same steps as DrawCentralControllerUnit, using the CompliantUnit designs, controller
            ' model 1 and the key Compliant.
            Dim centralControllerDesigns As DesignCollection = _drawing.GetWiringCollection("CompliantUnit")
            If centralControllerDesigns.Count = 0 Then
                Throw New ApplicationException("Wiring Data None.")
            End If

            Dim model As Midarel.Entity.ControllerModel = Equipment.GetControllerModel(1)
            Dim imageFile As String = String.Empty
            If ImageFormat = ImageFormats.Raster Then
                imageFile = IO.Path.Combine(ImageDirectory, model.Image)
            Else
                imageFile = IO.Path.Combine(ImageDirectory, model.Metafile)
            End If

            Using imageReader As ImageReader = New ImageReader(imageFile)
                Dim unitImage As Image = imageReader.ReadImage

                For Each design As DesignEntity In centralControllerDesigns
                    Dim imageRect As Rectangle = New Rectangle()
                    imageRect.X = design.Left
                    imageRect.Y = design.Top
                    imageRect.Width = design.Right - design.Left
                    imageRect.Height = design.Bottom - design.Top
                    DrawUnitImage(unitImage, "Compliant", imageRect)
                    OffsetObject(50, 100)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Draws the shared ControllerLine designs once, then the line set of each kind that has a
        ''' setting connected to this lineage.
        ''' </summary>
        Private Sub DrawConnectLine()
            Dim centralController As CentralControllerEntity = Settings.CentralControllerSetting

            ' コントロールが0件の場合
            If centralController.CompliantCount = 0 AndAlso _
               centralController.OnOffCount = 0 AndAlso _
               centralController.CentralCount = 0 Then

                ' With no controllers of any kind, nothing is drawn and the ControllerLine designs
                ' are not required, so no exception is raised even if they are absent.
                Exit Sub
            End If

            ' ユニットのDesign情報取得
            Dim centralControllerLineDesigns As DesignCollection = _drawing.GetWiringCollection("ControllerLine")
            ' Once any controller exists, the shared ControllerLine designs must be present, even
            ' when none of the controllers connect to this lineage.
            If centralControllerLineDesigns.Count = 0 Then
                Throw New ApplicationException("Wiring Data None.")
            End If

            ' Designクラスで描画
            DrawDesign(centralControllerLineDesigns)
            OffsetObject(50, 100)
            ' The table pairs each kind's count and settings with its line drawer, so one loop
            ' applies the same first-match test used in DrawUnit. Kinds are visited in the order
            ' central, on/off, compliant, which fixes the drawing order of their lines.
            Dim lines = { _
                New With {.Count = centralController.CentralCount, .Collection = centralController.CentralSettings, _
                    .DrawMethod = Sub() DrawCentralControllerLine()}, _
                New With {.Count = centralController.OnOffCount, .Collection = centralController.OnOffSettings, _
                    .DrawMethod = Sub() DrawOnOffControllerLine()}, _
                New With {.Count = centralController.CompliantCount, .Collection = centralController.CompliantSettings, _
                    .DrawMethod = Sub() DrawCompliantLine()} _
            }
            For Each line In lines
                ' Zero-count kinds are skipped without enumerating their settings collection.
                If line.Count = 0 Then Continue For
                For Each setting As ControllerSettingEntity In line.Collection
                    If setting.IsConnected(_unit.No) Then
                        line.DrawMethod.Invoke()
                        Exit For
                    End If
                Next
            Next

        End Sub

        Private Sub DrawCentralControllerLine()
            ' When electrical protection is enabled, its designs are appended to the line set so
            ' both are drawn and offset together. The empty check runs after appending, so
            ' protection designs alone are enough to avoid the exception.
            Dim c = _drawing.GetWiringCollection("CentralControllerLine")
            If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then
                c.AddRange(_drawing.GetWiringCollection("CentralElectricalProtection"))
            End If

            If c.Count = 0 Then Throw New ApplicationException("Wiring Data None.")
            DrawDesign(c)
            OffsetObject(50, 100)
        End Sub

        Private Sub DrawOnOffControllerLine()
            ' Same as DrawCentralControllerLine, using the OnOffControllerLine and
            ' OnOffElectricalProtection sets.
            Dim c = _drawing.GetWiringCollection("OnOffControllerLine")
            If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then
                c.AddRange(_drawing.GetWiringCollection("OnOffElectricalProtection"))
            End If

            If c.Count = 0 Then Throw New ApplicationException("Wiring Data None.")
            DrawDesign(c)
            OffsetObject(50, 100)
        End Sub

        Private Sub DrawCompliantLine()
            ' Same as DrawCentralControllerLine, using the CompliantLine and
            ' CompliantElectricalProtection sets.
            Dim c = _drawing.GetWiringCollection("CompliantLine")
            If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then
                c.AddRange(_drawing.GetWiringCollection("CompliantElectricalProtection"))
            End If

            If c.Count = 0 Then Throw New ApplicationException("Wiring Data None.")
            DrawDesign(c)
            OffsetObject(50, 100)
        End Sub

        ''' <summary>
        ''' Unlike DrawUnit, a setting must both have ConnectedScheduleTimer and be connected to
        ''' this lineage. The first such setting in each kind draws that kind's timer once.
        ''' </summary>
        Private Sub DrawScheduleTimer()
            Dim centralController As CentralControllerEntity = Settings.CentralControllerSetting

            ' 中央リモコン
            If centralController.CentralCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.CentralSettings
                    If setting.ConnectedScheduleTimer AndAlso setting.IsConnected(_unit.No) Then
                        DrawCentralScheduleTimer("Central")
                        Exit For
                    End If
                Next
            End If
            ' ON/OFFコントローラー
            If centralController.OnOffCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.OnOffSettings
                    If setting.ConnectedScheduleTimer AndAlso setting.IsConnected(_unit.No) Then
                        DrawCentralScheduleTimer("OnOff")
                        Exit For
                    End If
                Next
            End If
            ' コンプライアント
            If centralController.CompliantCount > 0 Then
                For Each setting As ControllerSettingEntity In centralController.CompliantSettings
                    If setting.ConnectedScheduleTimer AndAlso setting.IsConnected(_unit.No) Then
                        DrawCentralScheduleTimer("Compliant")
                        Exit For
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' The prefix selects the design names and the image key: Central gives
        ''' CentralScheduleTimerUnit, CentralScheduleTimerLine and the key CentralScheduleTimer.
        ''' Every kind uses controller model 4 for the image.
        ''' </summary>
        Private Sub DrawCentralScheduleTimer(ByVal designPrefix As String)
            Dim centralControllerDesigns As DesignCollection = _drawing.GetWiringCollection(designPrefix & "ScheduleTimerUnit")
            If centralControllerDesigns.Count = 0 Then
                Throw New ApplicationException("Wiring Data None.")
            End If

            Dim model As Midarel.Entity.ControllerModel = Equipment.GetControllerModel(4)
            Dim imageFile As String = String.Empty
            If ImageFormat = ImageFormats.Raster Then
                imageFile = IO.Path.Combine(ImageDirectory, model.Image)
            Else
                imageFile = IO.Path.Combine(ImageDirectory, model.Metafile)
            End If

            Using imageReader As ImageReader = New ImageReader(imageFile)
                Dim unitImage As Image = imageReader.ReadImage

                For Each design As DesignEntity In centralControllerDesigns
                    Dim imageRect As Rectangle = New Rectangle()
                    imageRect.X = design.Left
                    imageRect.Y = design.Top
                    imageRect.Width = design.Right - design.Left
                    imageRect.Height = design.Bottom - design.Top
                    DrawUnitImage(unitImage, designPrefix & "ScheduleTimer", imageRect)
                    OffsetObject(50, 100)
                Next
            End Using

            ' The line designs under the same prefix are drawn after the timer images, without the
            ' empty check applied to the unit designs.
            Dim scheduleTimerLineDesigns As DesignCollection = _drawing.GetWiringCollection(designPrefix & "ScheduleTimerLine")
            DrawDesign(scheduleTimerLineDesigns)
            OffsetObject(50, 100)
        End Sub

#End Region

    End Class
End Namespace
