' Draws the remote controller images for an indoor unit and the wiring that links them along its
' row. DrawUnit skips units whose GroupType is 2 and places up to two images, right to left, in
' the unit's mirrored column. DrawConnectLine builds wiring IDs from the row, the column and each
' controller's name and wireless flag, draws the matching designs, and offsets them by row.
Option Strict On
Namespace Graphics.Elements.Wiring
  Public Class RemoteControllerElement
    Inherits AbstractElement
    Private _item As DrawItemEntity
    Private _position As DesignPosition
    Private _drawing As Entity.DrawingEntity

    Private ReadOnly Property Magnification As Double
      Get
        ' Scale is 0.5 only for vector output in the JWW format, otherwise 1.
        Return If(ImageFormat = ImageFormats.Vector AndAlso Settings.OptionSetting.Frame.DxfFormat = Midarel.DxfFormats.JWW, (0.5), 1)
      End Get
    End Property

    Public Sub New(ByVal baseGraphics As IDesignGraphics, ByVal item As DrawItemEntity, ByVal position As DesignPosition, _
                   ByVal drawing As Entity.DrawingEntity)
      MyBase.New(baseGraphics)
      Me._item = item
      Me._position = position
      Me._drawing = drawing
    End Sub

    Public Sub Draw()
      Me.DrawUnit()
      Me.DrawConnectLine()
    End Sub

    Private Sub DrawUnit()
      Dim indoor As Entity.IndoorDetails = DirectCast(Me._item.DrawUnit, Entity.IndoorDetails)

      ' Units with GroupType 2 get no controller image, though their wiring IDs are still built.
      If Not indoor.GroupType = 2 Then

        Dim space As Integer = Convert.ToInt32(200 / 2)

        Dim col As Integer
        Dim row As Integer
        If Me._position.Row = 1 Then
          col = Me._position.Column
        Else
          ' Rows other than 1 count columns from the right, like the PMV element.
          col = Me._position.MaxColumn - Me._position.Column - 1
        End If

        row = Me._position.Row

        Dim _remoteImageNames() As String = _
          {indoor.RemoteControl1Image(Me.ImageFormat), _
           indoor.RemoteControl2Image(Me.ImageFormat)}

        For j As Integer = 0 To _remoteImageNames.Length - 1
          ' An empty image name skips that slot, so a unit may show zero, one or two controllers.
          If Not String.IsNullOrEmpty(_remoteImageNames(j)) Then

            Dim imagePath As String = System.IO.Path.Combine(Me.ImageDirectory, _remoteImageNames(j))
            Using reader As New ImageReader(imagePath)
              Dim image As Image = reader.ReadImage()

              Dim imageSize As New Size(Convert.ToInt32(image.Width * Me.Magnification), _
                                        Convert.ToInt32(image.Height * Me.Magnification))
              Const HalfGrid As Integer = 200

              Dim imageRect As New Rectangle
              ' Each later image moves left by its own width plus 5; a second image 40 wide shifts
              ' 45 to the left.
              imageRect.X = Convert.ToInt32((col * (Constant.HarfGrid + Constant.QuarterGrid)) + ((HalfGrid - imageSize.Width) / 2) + space) - ((j) * (imageSize.Width + 5)) + Constant.HarfGrid
              imageRect.Y = row * Constant.HarfGrid * 3 + space + Constant.HarfGrid - 40
              imageRect.Width = imageSize.Width
              imageRect.Height = imageSize.Height
              Me.DrawUnitImage(image, String.Concat("RC", Me._item.Key), imageRect)
            End Using
          End If
        Next
      End If
    End Sub

    Private Sub DrawConnectLine()
      Dim point As System.Drawing.Point = System.Drawing.Point.Empty

      Dim collection As New Entity.DesignCollection
      ' No wiring is drawn for the column equal to MaxColumn.
      If Me._position.Column <> Me._position.MaxColumn Then
        For Each id As String In Me.GetCurrentRowID()
          collection.AddRange(Me._drawing.GetWiringCollection(id))
        Next
      End If

      ' The offset is applied only when at least one ID matched wiring data.
      If collection.Count > 0 Then
        Me.DrawDesign(collection)

        point.X = 50
        ' The offset depends only on the row; row 2 gives (50, 610).
        point.Y = Me._position.Row * 300 + 10
        Me.OffsetObject(point.X, point.Y)
      End If
    End Sub

    Private Function GetCurrentRowID() As IEnumerable(Of String)
      Dim list As New List(Of String)

      If Me._position.Row = 1 Then
        list.AddRange(Me.GetTopRowID(Me._item, Me._position.Column + 1))
      Else
        ' Other rows number from the right without the -1 used for images; MaxColumn 5 and column
        ' 1 give 4, as does column 0 in row 1.
        list.AddRange(Me.GetOtherRowID(Me._item, Me._position.MaxColumn - Me._position.Column, Me._position.Row))
      End If

      Return list
    End Function

    Private Function GetTopRowID(ByVal item As DrawItemEntity, ByVal no As Integer) As IEnumerable(Of String)
      Dim indoor As Entity.IndoorDetails = DirectCast(item.DrawUnit, Entity.IndoorDetails)
      Dim list As New List(Of String)

      ' A GroupType 2 unit gets only its parent ID, such as "ParentA3", and no controller IDs.
      If indoor.GroupType = 2 Then
        list.Add(String.Format("ParentA{0}", no))
      Else
        ' Only controllers that have a name and are not wireless get a wire ID.
        If Not String.IsNullOrEmpty(indoor.RemoteControl1Name) AndAlso Not indoor.RemoteControl1Wireless Then
          list.Add(String.Format("Remocon1A{0}", no))
        End If

        If Not String.IsNullOrEmpty(indoor.RemoteControl2Name) AndAlso Not indoor.RemoteControl2Wireless Then
          list.Add(String.Format("Remocon2A{0}", no))
        End If
      End If

      Return list
    End Function

    Private Function GetOtherRowID(ByVal item As DrawItemEntity, ByVal no As Integer, _
                                   ByVal row As Integer) As IEnumerable(Of String)
      Dim indoor As Entity.IndoorDetails = DirectCast(item.DrawUnit, Entity.IndoorDetails)

      Dim list As New List(Of String)

      If Not indoor.GroupType = 2 Then
        If Not String.IsNullOrEmpty(indoor.RemoteControl1Name) AndAlso Not indoor.RemoteControl1Wireless Then

          list.Add(String.Format("Remocon1B{0}", no))
        End If

        If Not String.IsNullOrEmpty(indoor.RemoteControl2Name) AndAlso Not indoor.RemoteControl2Wireless Then

          list.Add(String.Format("Remocon2B{0}", no))
        End If
      End If


      ' GroupType 2 units get "ParentB" in row 2 and "ParentC" in any other row reaching here.
      If row = 2 Then
        If indoor.GroupType = 2 Then
          list.Add(String.Format("ParentB{0}", no))
        End If
      ElseIf indoor.GroupType = 2 Then
        list.Add(String.Format("ParentC{0}", no))
      End If

      Return list
    End Function
  End Class
End Namespace
