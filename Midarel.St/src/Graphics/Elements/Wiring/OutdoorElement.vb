' Draws an outdoor unit combination on a wiring drawing. Draw first places one image per combined
' unit, with its name and, for the first unit, the master text and the legend. It then draws one
' wiring set per unit. Each wiring set is gathered from the drawing's wiring collections, looked
' up by keys built from the power supply choice, frequency, customer, phase system and level.
' Because DrawConnectLine runs after DrawUnit and calls OffsetObject after each DrawDesign, the
' image drawing comes before all line drawing.
Option Strict On
Namespace Graphics.Elements.Wiring
  Public Class OutdoorElement
    Inherits AbstractElement
    Private Const FontSize As Single = 7.5
    Private Const TerminalPrefix As String = "ElectricityTerminal"
    Private _item As DrawItemEntity
    Private _drawing As Entity.DrawingEntity
    ''' <summary>
    ''' Shift passed to OffsetObject after each unit's wiring design is drawn.
    ''' </summary>
    Private ReadOnly LineOffsetX As Integer = 50
    Private ReadOnly LineOffsetY As Integer = 100

    Private ReadOnly Property Magnification As Double
      Get
        ' Scale is 0.31 only for vector output in the JWW format, otherwise 1; for example, a 300
        ' wide image becomes 93 wide.
        Return If(ImageFormat = ImageFormats.Vector AndAlso Settings.OptionSetting.Frame.DxfFormat = Midarel.DxfFormats.JWW, (0.31), 1)
      End Get
    End Property

    Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal item As DrawItemEntity, ByVal drawing As Entity.DrawingEntity)

      MyBase.New(baseGraphics)
      Me._item = item
      Me._drawing = drawing

    End Sub

    Public Sub Draw()
      Me.DrawUnit()
      Me.DrawConnectLine()
    End Sub

    Private Sub DrawUnit()
      Const FontSize As Single = 7.5

      ' DirectCast throws InvalidCastException if the item's DrawUnit is not OutdoorDetails.
      Dim outdoor As Entity.OutdoorDetails = DirectCast(Me._item.DrawUnit, Entity.OutdoorDetails)

      Dim stringGene As Strings.AbstractStringsGenerator = (New Strings.GeneratorFactory()).Create(outdoor, Me._item, Me.Settings)

      For i As Integer = 0 To outdoor.Combination.Count - 1
        Const HalfGrid As Integer = 200
        Dim imagePath As String = System.IO.Path.Combine(Me.ImageDirectory, outdoor(i, Me.ImageFormat))
        Using reader As New ImageReader(imagePath)
          Dim image As Image = reader.ReadImage()
          Dim imageSize As New Size(Convert.ToInt32(image.Width * Me.Magnification), _
                                    Convert.ToInt32(image.Height * Me.Magnification))
          Dim imageRect As New Rectangle
          ' Units sit 150 apart, each centred in a 200 slot after a 200 lead-in; unit 1 with width
          ' 100 gives 150 + 50 + 200 = 400.
          imageRect.X = Convert.ToInt32(i * 150 + (HalfGrid - imageSize.Width) / 2 + HalfGrid)
          imageRect.Y = Constant.HarfGrid + 20
          imageRect.Width = imageSize.Width
          imageRect.Height = imageSize.Height

          ' The master text and legend are anchored to the first unit's rectangle, so they are
          ' drawn only once per combination.
          If i = 0 Then
            Me.DrawMasterInformation(imageRect, stringGene)
            Me.DrawLegend(outdoor, imageRect)
          End If

          ' The first unit keeps the item key; later units get a numeric suffix, such as "Key_1",
          ' so each image has its own key.
          Dim key As String = If(i = 0, Me._item.Key, String.Format("{0}_{1}", Me._item.Key, i))
          Me.DrawUnitImage(image, key, imageRect)

          Dim pointID As New Point
          ' The unit name is horizontally centred over its image, just above the image row.
          pointID.X = imageRect.X + Convert.ToInt32(imageRect.Width / 2)
          pointID.Y = Constant.HarfGrid - 5

          Me.DrawText(Me._item.Key, outdoor.Combination(i), _
                      pointID.X, pointID.Y, FontSize, False, False)
        End Using
      Next
    End Sub

    Private Sub DrawConnectLine()
      Dim outdoor As Entity.OutdoorDetails = DirectCast(Me._item.DrawUnit, Entity.OutdoorDetails)

      For i As Integer = 0 To outdoor.Combination.Count - 1
        ' Layers are 1-based, so unit index 0 reads wiring layer 1.
        Dim layer As Integer = i + 1
        Dim collection As Entity.DesignCollection = Me.GetBasicDesign(outdoor, layer)
        collection.AddRange(Me.GetPowerSupplyDesign(outdoor, layer))
        collection.AddRange(Me.GetTerminalDesign(outdoor, layer))

        ' Basic, power supply and terminal designs are merged so that one DrawDesign and one
        ' offset cover the unit.
        Me.DrawDesign(collection)

        Me.OffsetObject(Me.LineOffsetX, Me.LineOffsetY)
      Next
    End Sub

    Private Sub DrawMasterInformation(ByVal imageRect As Rectangle, ByVal generator As Strings.AbstractStringsGenerator)
      Const FontSize As Single = 7.5

      Dim pointInfo As New Point
      pointInfo.X = imageRect.X + Convert.ToInt32(imageRect.Width / 2)
      pointInfo.Y = Constant.HarfGrid - 70
      Dim offset As Integer = 0

      ' Each generated line goes at the image's centre X, starting at HarfGrid - 70, with 9 units
      ' between lines.
      For Each info As Strings.StringAppearance In generator.Generate("og")
        Me.DrawText(Me._item.Key, info.Text, _
                    pointInfo.X, pointInfo.Y + offset, FontSize, _
                    info.ForeColor, False, False)
        offset += 9
      Next
    End Sub

    Private Sub DrawLegend(ByVal outdoor As Entity.OutdoorDetails, ByVal imageRect As Rectangle)
      Dim pointCheck As New Point
      ' The legend is placed to the right of all units, so its X grows with the combination count.
      pointCheck.X = Convert.ToInt32(outdoor.Combination.Count * Constant.HarfGrid + (Constant.HarfGrid - imageRect.Width) / 2 + Constant.QuarterGrid * (outdoor.Combination.Count + 6))
      pointCheck.Y = imageRect.Y - Constant.QuarterGrid

      Dim legend As New LegendElement(Me) With {.IsDrawableJoint = False}
      legend.Draw(pointCheck)

      Dim wiringCollection As Entity.DesignCollection = Me._drawing.GetWiringCollection("WiringList")
      ' The offset is applied only when a wiring list exists; a combination of four or more units
      ' adds 200 more on X.
      If wiringCollection.Count > 0 Then
        Me.DrawDesign(wiringCollection)
        Dim count As Integer = Constant.OneLineIndoorCount
        If outdoor.Combination.Count >= 4 Then
          count += 1
        End If
        Me.OffsetObject(200 * count + Constant.HarfGrid, 0)
      End If
    End Sub

    Private Function GetPowerSupplyKey(ByVal selected As Integer) As String
      ' Values other than 0, 1 and 2 give String.Empty, and the lookup keys are then built from
      ' that.
      Select Case selected
        Case 0
          Return "PowerSupplyIndividual"
        Case 1
          Return "PowerSupplyBulk"
        Case 2
          Return "PowerSupplyCrossWire"
        Case Else
          Return String.Empty
      End Select
    End Function

    Private Function GetBasicDesign(ByVal outdoor As Entity.OutdoorDetails, ByVal layer As Integer) As _
       Entity.DesignCollection
      ' For OC1 every unit reads layer 0; for other types each unit reads its own layer.
      Dim basicLayer As Integer = If(outdoor.UnitType = UnitTypes.OC1, 0, layer)

      Dim design As New Entity.DesignCollection
      design.AddRange(Me._drawing.GetWiringCollection("0", basicLayer))

      ' GetValueOrDefault treats an unset option as False, so the shield wire is then left out.
      If Me.Settings.OptionSetting.Frame.ShieldWireDrawingCheck.GetValueOrDefault Then
        design.AddRange(Me._drawing.GetWiringCollection("ShieldWire0", basicLayer))
      End If

      Return design
    End Function

    Private Function GetPowerSupplyDesign(ByVal outdoor As Entity.OutdoorDetails, _
                                          ByVal layer As Integer) As IEnumerable(Of Entity.DesignEntity)

      Dim design As New Entity.DesignCollection

      Dim powerSupply As String = Me.GetPowerSupplyKey(outdoor.PowerSupply)

      ' All six lookups are appended, from the plain key to the most specific one, and none
      ' replaces another.
      design.AddRange(Me._drawing.GetWiringCollection(powerSupply, layer))

      ' The frequency is joined with no separator here, for example "PowerSupplyBulk" & frequency,
      ' unlike the underscore-joined keys below.
      design.AddRange( _
         Me._drawing.GetWiringCollection(powerSupply & Me.Settings.Frequency, layer))

      Dim powerSupplySpec As String = _
         String.Format("{0}_{1}_{2}", powerSupply, Me.Settings.Frequency, Me.Settings.Customer)

      design.AddRange(Me._drawing.GetWiringCollection(powerSupplySpec, layer))

      Dim powerSupplyPhase As String = String.Format("{0}_{1}", powerSupply, outdoor.PhaseSystem.ToString)

      design.AddRange(Me._drawing.GetWiringCollection(powerSupplyPhase, layer))

      Dim powerSupplySpecPhase As String = _
         String.Format("{0}_{1}_{2}_{3}", powerSupply, Me.Settings.Frequency, Me.Settings.Customer, outdoor.PhaseSystem.ToString)

      design.AddRange(Me._drawing.GetWiringCollection(powerSupplySpecPhase, layer))

      Dim powerSupplySpecLevel As String = _
         String.Format("{0}_{1}_{2}_{3}", powerSupply, Me.Settings.Frequency, Me.Settings.Customer, outdoor.SetLevel)
      design.AddRange(Me._drawing.GetWiringCollection(powerSupplySpecLevel, layer))


      Return design
    End Function

    Private Function GetTerminalDesign(ByVal outdoor As Entity.OutdoorDetails, _
                                       ByVal layer As Integer) As IEnumerable(Of Entity.DesignEntity)

      Dim terminalSpec As String = _
         String.Format("{0}_{1}_{2}", TerminalPrefix, Me.Settings.Frequency, Me.Settings.Customer)

      Dim terminalSpecCollection As Entity.DesignCollection = _
         Me._drawing.GetWiringCollection(terminalSpec, layer)

      ' The frequency and customer specific terminal set wins; the phase specific set is read only
      ' when it is empty.
      If terminalSpecCollection.Count <> 0 Then
        Return terminalSpecCollection


      Else
        Dim terminalPhase As String = String.Format("{0}_{1}", TerminalPrefix, _
                                                  outdoor.PhaseSystem.ToString)
        Return Me._drawing.GetWiringCollection(terminalPhase, layer)
      End If

    End Function
  End Class
End Namespace
