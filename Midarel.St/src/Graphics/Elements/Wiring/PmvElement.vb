' Draws the PMV symbol and name for an indoor unit at its grid position, then its connector
' wiring. The image, label and wiring offset are all drawn only when the unit's IsPmv flag is set.
' The column is mirrored for rows other than 1, both for the image and for the offset.
Option Strict On
Namespace Graphics.Elements.Wiring
  Public Class PmvElement
    Inherits AbstractElement
    Private Const FontSize As Single = 6
    Private _item As DrawItemEntity
    Private _position As DesignPosition
    Private _drawing As Entity.DrawingEntity

    Private ReadOnly Property Magnification As Double
      Get
        ' Scale is 0.5 only for vector output in the JWW format, otherwise 1.
        Return If(ImageFormat = ImageFormats.Vector AndAlso Settings.OptionSetting.Frame.DxfFormat = Midarel.DxfFormats.JWW, (0.5), 1)
      End Get
    End Property

    Public Sub New(ByVal baseGraphics As IDesignGraphics, _
                   ByVal item As DrawItemEntity, ByVal position As DesignPosition, _
                   ByVal drawing As Entity.DrawingEntity)

      MyBase.New(baseGraphics)
      Me._item = item
      Me._position = position
      Me._drawing = drawing

    End Sub

    Public Sub Draw()
      ' DirectCast requires DrawUnit to be IndoorDetails; any other type throws before IsPmv is
      ' read.
      If DirectCast(Me._item.DrawUnit, Entity.IndoorDetails).IsPmv Then
        Me.DrawUnit()
        Me.DrawConnectLine()
      End If
    End Sub

    Private Sub DrawUnit()
      Const FontSize As Single = 6

      Dim indoor As Entity.IndoorDetails = DirectCast(Me._item.DrawUnit, Entity.IndoorDetails)
      Dim row As Integer = Me._position.Row
      Dim realCol As Integer

      If Me._position.Row = 1 Then
        realCol = Me._position.Column
      Else
        ' Rows other than 1 count columns from the right; with MaxColumn 5, column 1 maps to 3.
        realCol = Me._position.MaxColumn - Me._position.Column - 1
      End If

      Dim imagePath As String = System.IO.Path.Combine(Me.ImageDirectory, indoor.PmvImage(Me.ImageFormat))
      Using reader As New ImageReader(imagePath)
        Dim image As Image = reader.ReadImage()

        Dim imageSize As New Size(Convert.ToInt32(image.Width * Me.Magnification), _
                                  Convert.ToInt32(image.Height * Me.Magnification))

        ' Half a quarter grid, converted with Convert.ToInt32, which rounds halves to even.
        Dim pmvMargin As Integer = Convert.ToInt32(Constant.QuarterGrid / 2)

        Dim imageRect As New Rectangle
        imageRect.X = ((realCol * (Constant.HarfGrid + Constant.QuarterGrid)) + 200 + Constant.HarfGrid + Constant.QuarterGrid) - 10
        imageRect.Y = row * Constant.HarfGrid * 3 + Constant.HarfGrid + pmvMargin + 5
        ' The drawn size is half of the scaled size; an 80 wide image under 0.5 scale gives 40,
        ' then 20.
        imageRect.Width = Convert.ToInt32(imageSize.Width / 2)
        imageRect.Height = Convert.ToInt32(imageSize.Height / 2)

        Me.DrawUnitImage(image, String.Concat("PMV", Me._item.Key), imageRect)

        Dim pointPmvName As New Point
        ' The name is left aligned, 5 units left of the image and just above it.
        pointPmvName = New Point((imageRect.X - 5), (imageRect.Y - pmvMargin + 5))
        Dim pmvName As String = String.Format("{0}", indoor.PmvName)
        Me.DrawText(String.Concat("PMV", Me._item.Key), pmvName, _
                  pointPmvName.X, pointPmvName.Y, _
                  6, _
                  False, False, _
                  UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
      End Using
    End Sub

    Private Sub DrawConnectLine()
      Dim indoor As Entity.IndoorDetails = DirectCast(Me._item.DrawUnit, Entity.IndoorDetails)
      Dim outdoorModuleType As UnitTypes = Me.Settings.OutdoorSettings.GetOutdoorSetting(indoor.OutdoorUnitNo).UnitType
      Dim collection As Entity.DesignCollection = Nothing
      ' OC1 outdoor units use connector layer 0; all other types use layer 1.
      If outdoorModuleType = UnitTypes.OC1 Then
        collection = Me._drawing.GetWiringCollection("PmvConnector", 0)
      Else
        collection = Me._drawing.GetWiringCollection("PmvConnector", 1)
      End If

      ' An empty connector set throws an ApplicationException instead of drawing nothing.
      If collection.Count <= 0 Then
        Throw New ApplicationException("Wiring Data None.")
      Else
        Me.DrawDesign(collection)
      End If

      Dim col As Integer
      Dim row As Integer
      If Me._position.Row = 1 Then
        col = Me._position.Column
      Else
        col = Me._position.MaxColumn - Me._position.Column - 1
      End If

      row = Me._position.Row

      Dim point As System.Drawing.Point
      ' The offset steps 3 quarter grids per column and 3 half grids per row, from a base of (230,
      ' 110).
      point.X = ((col * Constant.QuarterGrid) * 3) + 230
      point.Y = ((row * Constant.HarfGrid) * 3) + 110

      Me.OffsetObject(point.X, point.Y)
    End Sub
  End Class
End Namespace
