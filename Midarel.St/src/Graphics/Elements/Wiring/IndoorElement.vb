' Lays out the indoor units of a wiring diagram in a serpentine grid. For each item it draws the
' unit image with its text lines, an optional heater and FS unit, its wiring segment, and then the
' PMV and remote controller elements. Draw walks the items while advancing a DesignPosition: the
' top row runs left to right and other rows are mirrored. When a row fills and another row exists,
' a turn segment is drawn before moving on. Wiring segments are assembled from named design
' collections whose IDs encode the row kind (A for the top row, B for other rows), a slot number,
' and extras that depend on the options.
Imports System.Drawing
Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics.Elements.Wiring
    Public Class IndoorElement
        Inherits AbstractElement

#Region " Private Member "

        Private Const FontSize As Single = 6
        Private Const LineBetween As Integer = 9
        ''' <summary>
        ''' Vertical distance between rows. It places unit images and is also the per-row Y argument
        ''' given to OffsetObject for wiring.
        ''' </summary>
        Private Const RowOffset As Integer = 300
        ''' <summary>
        ''' Distance from an image's bottom edge to its first text line; LineBetween separates each
        ''' further line.
        ''' </summary>
        Private Const TextOffset As Integer = 105

        ''' <summary>
        ''' Base design ID for the power terminal. A variant keyed by frequency and customer is
        ''' preferred when the drawing has designs for it.
        ''' </summary>
        Private Const TerminalID As String = "IndoorElectricityTerminal"

        Private _baseGraphics As IDesignGraphics
        Private _collection As IEnumerable(Of DrawItemEntity)
        Private _drawing As Entity.DrawingEntity

        ''' <summary>
        ''' Starting cell, handed unchanged to each FSUnitElement this element creates.
        ''' </summary>
        Private _startPosition As DesignPosition

        ''' <summary>
        ''' Scales image sizes read from file: a 200 by 100 image stays 200 by 100 for raster output
        ''' and becomes 90 by 45 otherwise.
        ''' </summary>
        Private ReadOnly Property Magnification As Double
            Get
                If ImageFormat = ImageFormats.Raster Then
                    Return 1
                Else
                    Return 0.45
                End If
            End Get
        End Property

#End Region

#Region " Constructor "

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal collection As IEnumerable(Of DrawItemEntity), _
                       ByVal drawing As Entity.DrawingEntity, ByVal startPosition As DesignPosition)
            MyBase.New(baseGraphics)

            _baseGraphics = baseGraphics
            _collection = collection
            _drawing = drawing
            _startPosition = startPosition
        End Sub

#End Region

#Region " Public Method "

        Public Sub Draw()
            ' The local position advances one column per item.
            Dim position As DesignPosition = _startPosition
            For Each item As DrawItemEntity In _collection
                Threading.Thread.Sleep(1)
                DrawUnit(item, position)
                DrawConnectLine(item, position)
                ' The PMV and remote controller elements are drawn at the same cell as the unit,
                ' after its image and wiring.
                Dim pmv As New PmvElement(_baseGraphics, item, position, _drawing)
                pmv.Draw()
                Dim remoteController As New RemoteControllerElement(_baseGraphics, item, position, _drawing)
                remoteController.Draw()
                position.Column += 1
                ' When the row fills and another row exists, a second DrawConnectLine call at
                ' Column = MaxColumn draws the turn wiring, and the walk continues at column 0 of
                ' the next row. With MaxColumn 4 and MaxRow 3, the fourth item on row 1 triggers
                ' the turn; on row 2, Row + 1 equals MaxRow, so no turn follows.
                If position.Column = position.MaxColumn AndAlso position.Row + 1 < position.MaxRow Then
                    DrawConnectLine(item, position)
                    position.Row += 1
                    position.Column = 0
                End If
            Next
        End Sub

#End Region

#Region " Private Method "

        Private Sub DrawUnit(ByVal item As DrawItemEntity, ByVal position As DesignPosition)
            ' Grid column: on row 1 it equals Column, and on other rows it is mirrored, so with
            ' MaxColumn 4 column 0 of row 2 sits at x = 3.
            Dim x As Integer = If(position.Row = 1, position.Column, position.MaxColumn - position.Column - 1)
            Dim y As Integer = position.Row
            Dim indoor As IndoorDetails = DirectCast(item.DrawUnit, IndoorDetails)

            ' 室内機外形描画
            Dim imagePath As String = IO.Path.Combine(ImageDirectory, indoor.ImageFile(ImageFormat))
            Dim indoorImageRect As Rectangle
            Using imageReader As ImageReader = New ImageReader(imagePath)
                Dim indoorImage As Image = imageReader.ReadImage
                Dim imageSize As Size = New Size(Convert.ToInt32(indoorImage.Width * Magnification), Convert.ToInt32(indoorImage.Height * Magnification))

                Dim addHeight As Integer = If(ExportType = ExportTypes.Dxf, 20, 0)
                Dim imageRect As Rectangle = New Rectangle()
                ' Centers the scaled image in a 200-unit slot after a 200-unit margin: a width of
                ' 90 gives (200 - 90) / 2 + 200 = 255, plus the slot offset x * (HarfGrid +
                ' QuarterGrid).
                imageRect.X = Convert.ToInt32(x * (Constant.HarfGrid + Constant.QuarterGrid) + (200 - imageSize.Width) / 2 + 200)
                ' Subtracting the image height puts the image's bottom edge on the row baseline,
                ' so taller images extend upward. DXF export lowers the baseline by 20.
                imageRect.Y = y * RowOffset + Constant.HarfGrid + Convert.ToInt32(Constant.QuarterGrid / 2) + addHeight - imageSize.Height
                imageRect.Width = imageSize.Width
                imageRect.Height = imageSize.Height
                indoorImageRect = imageRect
                DrawUnitImage(indoorImage, item.Key, imageRect)

                Dim sg As Strings.AbstractStringsGenerator = New Strings.GeneratorFactory().Create(indoor, item, Settings)
                Dim offset As Integer = 0
                ' Each generated text line is left-aligned 10 units left of the image. The first
                ' starts TextOffset below the image bottom, and each following line steps down by
                ' LineBetween.
                For Each appearance As Strings.StringAppearance In sg.Generate("bi")
                    DrawText(item.Key, appearance.Text, imageRect.X - 10, imageRect.Bottom + TextOffset + offset, FontSize, appearance.ForeColor, False, False, DesignDraw.ObjectHAlignments.Left)
                    offset += LineBetween
                Next
            End Using

            ' 暖房アダプター
            If indoor.HasHeater Then
                ' The indoor rectangle was captured inside the Using block so the heater can be
                ' placed against it here.
                DrawHeater(item, indoorImageRect)
            End If

            ' FS接続ユニット
            If IsDrawableFsUnit(indoor) Then
                Dim fs As FSUnitDetails = indoor.GetConnectedFSUnit
                DrawFSUnit(fs, item, position)
            End If
        End Sub

        ''' <summary>
        ''' Chooses the segment's designs by position. At Column = MaxColumn it uses the turn set 1,
        ''' adding ShieldWire1 when shield drawing is on. On row 1 it uses the A set for slot Column
        ''' + 1. On other rows it uses the B set for the mirrored slot MaxColumn - Column, so column
        ''' 0 with MaxColumn 4 uses B4.
        ''' </summary>
        Private Sub DrawConnectLine(ByVal item As DrawItemEntity, ByVal position As DesignPosition)
            Dim offset As Point = Point.Empty
            Dim collection As DesignCollection = New DesignCollection()
            If position.Column = position.MaxColumn Then
                collection = _drawing.GetWiringCollection("1")
                If Settings.OptionSetting.Frame.ShieldWireDrawingCheck.GetValueOrDefault Then
                    collection.AddRange(_drawing.GetWiringCollection("ShieldWire1"))
                End If
            Else
                Dim ids As List(Of String) = New List(Of String)()
                If position.Row = 1 Then
                    ids.AddRange(GetTopRowID(item, position.Column + 1))
                Else
                    ids.AddRange(GetOtherRowID(item, position.MaxColumn - position.Column, position.Row))
                End If
                For Each id As String In ids
                    collection.AddRange(_drawing.GetWiringCollection(id))
                Next

                ' Only the first cell of the top row adds the terminal designs.
                If position.Row = 1 AndAlso position.Column = 0 Then
                    collection.AddRange(GetTerminalDesign())
                End If
            End If

            ' An empty design set for the chosen position is treated as missing data.
            If collection.Count <= 0 Then Throw New ApplicationException("Wiring Data None.")
            DrawDesign(collection)

            offset.X = 50
            ' The Y offset grows with the row: row 2 gives 2 × 300 = 600.
            offset.Y = position.Row * RowOffset
            OffsetObject(offset.X, offset.Y)
        End Sub

        Private Sub DrawHeater(ByVal item As DrawItemEntity, ByVal indoorImageRect As Rectangle)
            Dim indoor As IndoorDetails = DirectCast(item.DrawUnit, IndoorDetails)

            Dim imagePath As String = IO.Path.Combine(ImageDirectory, indoor.HeaterImage(ImageFormat))
            Using heaterImageReader As ImageReader = New ImageReader(imagePath)
                Dim heaterImage As Image = heaterImageReader.ReadImage
                Dim imageRect As Rectangle = New Rectangle()
                imageRect.X = indoorImageRect.Right
                ' The heater is drawn at half its image size, to the right of the indoor image,
                ' with the bottoms aligned. A 40 by 60 heater image gives a 20 by 30 rectangle
                ' whose top is 30 above the indoor image's bottom.
                imageRect.Y = indoorImageRect.Bottom - Convert.ToInt32(heaterImage.Height / 2)
                imageRect.Width = Convert.ToInt32(heaterImage.Width / 2)
                imageRect.Height = Convert.ToInt32(heaterImage.Height / 2)
                DrawUnitImage(heaterImage, "HEATER" & item.Key, imageRect)
            End Using
        End Sub

        ''' <summary>
        ''' True only for flex connections that are either direct or grouped with this unit as
        ''' header; any other connecting method gives False.
        ''' </summary>
        Private Function IsDrawableFsUnit(ByVal indoor As IndoorDetails) As Boolean
            If Not indoor.ConnectedUnitType.IsFlex Then Return False

            Select Case indoor.GetFSUnitConnectingMethod
                Case FSUnitConnectingMethod.Direct
                    ' 直結の場合
                    Return True
                Case FSUnitConnectingMethod.Group
                    ' グルーピング設定の場合
                    Return indoor.GroupType = GroupType.Header
                Case Else
                    Return False
            End Select
        End Function

        Private Sub DrawFSUnit(ByVal unit As Entity.FSUnitDetails, ByVal indoorItem As DrawItemEntity, ByVal position As DesignPosition)
            ' The new FSUnitElement receives this element, the whole item collection and the
            ' starting cell, while the current cell goes to its Draw call.
            Dim fs As FSUnitElement = New FSUnitElement(Me, _collection, _drawing, _startPosition)
            fs.Draw(unit, indoorItem, position)
        End Sub

        ''' <summary>
        ''' Builds design IDs for top-row slot no in a fixed order. For slot 1 with a regular model
        ''' and both options on, the result is A1, the power supply ID, IndoorPowerLineA1,
        ''' ElectricalProtectionA1 and ShieldWireA1. Viewer-module models get IndoorSelfLine instead
        ''' of IndoorPowerLine and never get the protection ID.
        ''' </summary>
        Private Function GetTopRowID(ByVal item As DrawItemEntity, ByVal no As Integer) As IEnumerable(Of String)
            Dim indoor As IndoorDetails = DirectCast(item.DrawUnit, IndoorDetails)
            Dim result As List(Of String) = New List(Of String)

            result.Add(String.Format("A{0}", no))
            ' The power supply design is added only for the first slot.
            If no = 1 Then result.Add(GetPowerSupplyID(no))

            If indoor.ModelType = ModelTypes.OutdoorViewerModuleConnected OrElse _
               indoor.ModelType = ModelTypes.OutdoorViewerModuleNotConnected Then
                result.Add(String.Format("IndoorSelfLineA{0}", no))
            Else
                result.Add(String.Format("IndoorPowerLineA{0}", no))
                ' 電気制御使用有りの場合
                If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then result.Add(String.Format("ElectricalProtectionA{0}", no))
            End If

            ' シールド線を書く場合
            If Settings.OptionSetting.Frame.ShieldWireDrawingCheck.GetValueOrDefault Then result.Add(String.Format("ShieldWireA{0}", no))
            Return result
        End Function

        ''' <summary>
        ''' Same scheme as GetTopRowID, but with the B prefix and no power supply ID.
        ''' </summary>
        Private Function GetOtherRowID(ByVal item As DrawItemEntity, ByVal no As Integer, ByVal row As Integer) As IEnumerable(Of String)
            Dim indoor As IndoorDetails = DirectCast(item.DrawUnit, IndoorDetails)
            Dim result As List(Of String) = New List(Of String)

            result.Add(String.Format("B{0}", no))
            If indoor.ModelType = ModelTypes.OutdoorViewerModuleConnected OrElse _
               indoor.ModelType = ModelTypes.OutdoorViewerModuleNotConnected Then
                result.Add(String.Format("IndoorSelfLineB{0}", no))
            Else
                result.Add(String.Format("IndoorPowerLineB{0}", no))
                ' 電気制御使用有りの場合
                If Settings.OptionSetting.Frame.ElectricalProtectionCheck Then result.Add(String.Format("ElectricalProtectionB{0}", no))
            End If

            ' シールド線を書く場合
            If Settings.OptionSetting.Frame.ShieldWireDrawingCheck.GetValueOrDefault Then result.Add(String.Format("ShieldWireB{0}", no))

            Return result
        End Function

        Private Function GetPowerSupplyID(ByVal no As Integer) As String
            ' Prefers the customer-specific ID A{no}{Frequency}_{Customer} when the drawing has
            ' designs for it, and falls back to A{no}{Frequency} otherwise.
            Dim customerID As String = String.Format("A{0}{1}_{2}", no, Settings.Frequency, Equipment.Customer)
            If _drawing.GetWiringCollection(customerID).Count <> 0 Then Return customerID
            Return String.Format("A{0}{1}", no, Settings.Frequency)
        End Function

        Private Function GetTerminalDesign() As IEnumerable(Of DesignEntity)
            ' Tries the ID built from TerminalID, Frequency and Settings.Customer first; if that
            ' collection is empty, it falls back to the plain TerminalID designs.
            Dim customerID As String = String.Format("{0}_{1}_{2}", TerminalID, Settings.Frequency, Settings.Customer)
            Dim collection As DesignCollection = _drawing.GetWiringCollection(customerID)
            If collection.Count <> 0 Then Return collection
            Return _drawing.GetWiringCollection(TerminalID)
        End Function

#End Region

    End Class
End Namespace
