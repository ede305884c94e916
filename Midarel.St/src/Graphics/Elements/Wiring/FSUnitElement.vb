' Draws an FS unit in the wiring diagram. Draw first places the unit's half-size image and
' capacity label in a grid slot derived from its DesignPosition. It then draws the wiring design
' stored in the drawing under "FSUnitLine" plus the slot number, and offsets it by row. Both steps
' compute the column the same way, mirroring it for rows other than 1, so image and lines stay in
' the same slot. The Constant module supplies the spacing: with GridSize 200, HarfGrid is 100 and
' QuarterGrid is 50.
Namespace Graphics.Elements.Wiring
    ''' <summary>
    ''' ＦＳユニット分の結線を表す部品です。
    ''' </summary>
    Public Class FSUnitElement
        Inherits AbstractElement

        Private _collection As IEnumerable(Of DrawItemEntity)
        Private _drawing As Entity.DrawingEntity
        Private _startPosition As DesignPosition

        Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal collection As IEnumerable(Of DrawItemEntity), ByVal drawing As Entity.DrawingEntity, ByVal startPosition As DesignPosition)
            MyBase.New(baseGraphics)
            _collection = collection
            _drawing = drawing
            _startPosition = startPosition
        End Sub

        Public Sub Draw(ByVal unit As Entity.FSUnitDetails, ByVal indoorItem As DrawItemEntity, ByVal position As DesignPosition)
            DrawImage(unit, indoorItem, position)
            DrawConnectLine(position)
        End Sub

        ''' <summary>
        ''' 画像を描画します。
        ''' </summary>
        Private Sub DrawImage(ByVal unit As Entity.FSUnitDetails, ByVal indoorItem As DrawItemEntity, ByVal position As DesignPosition)
            ' Row 1 counts columns left to right and other rows mirror them; for example,
            ' MaxColumn 5 and Column 1 give column 3.
            Dim col As Integer = If(position.Row = 1, position.Column, position.MaxColumn - position.Column - 1)
            Dim row As Integer = position.Row

            Dim colOffset As Integer = 195      '結線と部品間の余白＋ヘッダー分の幅
            Dim rowOffset As Integer = Constant.HarfGrid

            Dim fileName As String = unit.ImageFile(ImageFormat)
            Dim imagePath As String = System.IO.Path.Combine(ImageDirectory, fileName)
            Using reader As ImageReader = New ImageReader(imagePath)
                Dim bitmap As Image = reader.ReadImage()

                Dim imageRect As Rectangle = New Rectangle()
                ' Slots are 150 apart after a 195 margin, so column 0 starts at 345 and column 3
                ' at 795. The row pitch is 300, so row 1 starts at Y 400.
                imageRect.X = ((col + 1) * (Constant.HarfGrid + Constant.QuarterGrid)) + colOffset
                imageRect.Y = (row * (2 * (Constant.HarfGrid + Constant.QuarterGrid))) + rowOffset
                ' The image is drawn at half its pixel size; an odd size rounds to even, so 45 / 2
                ' = 22.5 becomes 22.
                imageRect.Width = bitmap.Width / 2
                imageRect.Height = bitmap.Height / 2
                DrawUnitImage(bitmap, "FS" + indoorItem.Key, imageRect)

                Dim infoPoint As Point = New Point(imageRect.Right + 20, imageRect.Top + 5)
                DrawText("FS" + indoorItem.Key, unit.CapacityName, infoPoint.X, infoPoint.Y, 6, False, False, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Right)
            End Using
        End Sub

        ''' <summary>
        ''' 結線を描画します。
        ''' </summary>
        Private Sub DrawConnectLine(ByVal position As DesignPosition)
            Dim col As Integer = If(position.Row = 1, position.Column, position.MaxColumn - position.Column - 1)
            ' Collections are numbered from 1, so column 0 uses "FSUnitLine1".
            Dim lines As Entity.DesignCollection = _drawing.GetWiringCollection("FSUnitLine" + (col + 1).ToString())
            DrawDesign(lines)
            ' (200 - 50) × 2 gives 300 per row, the same pitch as the image's Y in DrawImage; row
            ' 0 gets no shift.
            OffsetObject(0, position.Row * ((200 - Constant.QuarterGrid) * 2))
        End Sub

    End Class

    Public Module Constant

        Public Const GridSize As Integer = 200
        ''' <summary>
        ''' 200 × 0.5 / 2 = 50.
        ''' </summary>
        Public ReadOnly QuarterGrid As Integer = CInt(GridSize * 0.5 / 2)
        Public ReadOnly HarfGrid As Integer = CInt(GridSize * 0.5)
        Public Const LineSize As Integer = 5

        Public Const DesignMinimumColumn As Integer = 9

        Public ReadOnly OneLineIndoorCount As Integer = 5

    End Module

End Namespace
