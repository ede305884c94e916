' Holds the layout data for drawing a link from a unit. ConnectedInformation pairs the source unit
' and its image position with a ConnectedPosition. ConnectedPosition carries the polyline points,
' a step count, text and arrow coordinates, and a horizontal alignment. The line points, step
' count and alignment are fixed once built, while the text and arrow coordinates can still be
' changed through their setters.
Imports System.Collections.ObjectModel
Imports System.Drawing

Namespace Graphics.Elements.Blueprint

  ''' <summary>室外機とコントローラの接続情報</summary>
  Public Class ConnectedInformation

#Region "Field"

    Private _unit As DrawItemEntity
    Private _imagePosition As ImagePositionEntity
    Private _connectedPosition As ConnectedPosition
#End Region

#Region "Constructor"

    ''' <param name="unit">接続元の機器</param>
    ''' <param name="imagePosition">画像の位置</param>
    ''' <param name="ConnectedPosition">矢印の位置</param>
    Public Sub New(ByVal unit As DrawItemEntity, ByVal imagePosition As ImagePositionEntity, ByVal connectedPosition As ConnectedPosition)
      ' All three references are stored as given, with no null checks, so the properties return
      ' exactly what the caller passed in.
      _unit = unit
      _imagePosition = imagePosition
      _connectedPosition = connectedPosition
    End Sub

#End Region

#Region "Property"

    ''' <summary>接続元の機器</summary>
    Public ReadOnly Property Unit() As DrawItemEntity
      Get
        Return _unit
      End Get
    End Property

    ''' <summary>画像の位置</summary>
    Public ReadOnly Property ImagePosition() As ImagePositionEntity
      Get
        Return _imagePosition
      End Get
    End Property

    ''' <summary>線、テキストを描画する位置</summary>
    Public ReadOnly Property ConnectedPosition() As ConnectedPosition
      Get
        Return _connectedPosition
      End Get
    End Property

#End Region

  End Class

  ''' <summary>
  ''' Each constructor passes its arguments on to the next longer one, filling in defaults along the
  ''' way: step count 1, Point.Empty for both arrow points, and Left alignment. For example,
  ''' New(points, p) ends up as New(points, 1, p, Point.Empty, Point.Empty, Left).
  ''' </summary>
  Public Class ConnectedPosition
    Private _LinePoints As ReadOnlyCollection(Of Point)
    Private _StepCount As Integer
    Private _TextPoint As Point
    Private _ArrowStartPoint As Point
    Private _ArrowFinalPoint As Point
    Private _Alignment As UI.Forms.Control.Design.DesignDraw.ObjectHAlignments
    ''' <summary>線を描画する位置座標</summary>
    Public ReadOnly Property LinePoints() As ReadOnlyCollection(Of Point)
      Get
        Return _LinePoints
      End Get
    End Property

    ''' <summary>
    ''' Fixed at construction, and it is 1 when the two-argument constructor is used.
    ''' </summary>
    Public ReadOnly Property StepCount() As Integer
      Get
        Return _StepCount
      End Get
    End Property

    ''' <summary>テキストを描画する位置座標</summary>
    Public Property TextPoint() As Point
      Get
        Return _TextPoint
      End Get
      Set(ByVal value As Point)
        _TextPoint = value
      End Set
    End Property

    ''' <summary>矢印を描画する開始位置座標</summary>
    Public Property ArrowStartPoint() As Point
      Get
        Return _ArrowStartPoint
      End Get
      Set(ByVal value As Point)
        _ArrowStartPoint = value
      End Set
    End Property

    ''' <summary>矢印を描画する終了位置座標</summary>
    Public Property ArrowFinalPoint() As Point
      Get
        Return _ArrowFinalPoint
      End Get
      Set(ByVal value As Point)
        _ArrowFinalPoint = value
      End Set
    End Property

    ''' <summary>配置を設定する</summary>
    Public ReadOnly Property Alignment() As UI.Forms.Control.Design.DesignDraw.ObjectHAlignments
      Get
        Return _Alignment
      End Get
    End Property


    Public Sub New(ByVal linePoints As IEnumerable(Of Point), ByVal textPoint As Point)
      Me.New(linePoints, 1, textPoint)
    End Sub
    Public Sub New(ByVal linePoints As IEnumerable(Of Point), ByVal stepCount As Integer, ByVal textPoint As Point)
      Me.New(linePoints, stepCount, textPoint, Point.Empty, Point.Empty)
    End Sub
    Public Sub New(ByVal linePoints As IEnumerable(Of Point), ByVal stepCount As Integer, ByVal textPoint As Point, ByVal arrowStartPoint As Point, ByVal arrowFinalPoint As Point)
      Me.New(linePoints, stepCount, textPoint, arrowStartPoint, arrowFinalPoint, UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.Left)
    End Sub
    Public Sub New(ByVal linePoints As IEnumerable(Of Point), ByVal stepCount As Integer, ByVal textPoint As Point, ByVal arrowStartPoint As Point, ByVal arrowFinalPoint As Point, ByVal alignment As UI.Forms.Control.Design.DesignDraw.ObjectHAlignments)
      ' The points are copied into a new list before it is wrapped, so later changes to the
      ' caller's sequence do not reach LinePoints. A Nothing sequence makes the List constructor
      ' throw ArgumentNullException.
      _LinePoints = New List(Of Point)(linePoints).AsReadOnly
      _StepCount = stepCount
      Me.TextPoint = textPoint
      Me.ArrowStartPoint = arrowStartPoint
      Me.ArrowFinalPoint = arrowFinalPoint
      _Alignment = alignment
    End Sub

  End Class

End Namespace
