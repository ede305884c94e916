' Builds the BMS system connection diagram on a DesignDraw canvas. Draw rebuilds the element
' objects, groups outdoor units into pages, and computes outdoor and central controller positions.
' It then sizes the canvas and draws the system, outdoor units, controllers, BMS interfaces and
' server, and ends with either a frame or a plain margin shift. The controller and interface
' elements are built over the outdoor element's Positions collection and the system element's
' local server position. The order inside Draw matters: GetPageSize reads the _drawing that
' Initialize sets, and the canvas height depends on positions that CreatePosition fills.
Imports System.Drawing
Imports VALRIVIA.Framework.Collections
Imports Midarel.St.Graphics.Elements
Imports Midarel.St.Graphics.Elements.BmsSystem
Imports Midarel.St.UI.Forms.Control.Design
Imports Midarel.St.Entity

Namespace Graphics

    ''' <summary>
    ''' BMSシステム接続図作成クラス
    ''' </summary>
    Public Class SystemGraphics
        Inherits AbstractGraphics

#Region " Private Fields "

        ''' <summary>
        ''' Set by Initialize on every Draw call; GetPageSize reads its frame line blueprints and
        ''' OutdoorElement receives it, so both need Initialize to have run first.
        ''' </summary>
        Private _drawing As DrawingEntity
        ''' <summary>
        ''' These elements are recreated by Initialize on each Draw call and hold the positions used
        ''' by the later drawing steps.
        ''' </summary>
        Private _systemElement As SystemElement
        Private _outdoorElement As OutdoorElement
        Private _webTypeControllerElement As WebTypeControllerElement
        Private _lantaliaLinkControllerElement As LantaliaLinkControllerElement
        Private _centralControllerElement As CentralControllerElement

#End Region

#Region " Constructors "

        Public Sub New(ByVal designDraw As DesignDraw, ByVal settings As Midarel.Entity.Settings, _
                                  ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)

            'デフォルトは"pdf"
            Me.ExportType = St.ExportType.Pdf
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' 図面の初期化処理を行います。
        ''' </summary>
        Private Sub Initialize()
            ' The outdoor and system elements are created first because the three controller
            ' elements are constructed with the outdoor element's Positions collection and the
            ' system element's LocalServerPosition.
            _drawing = New Manager.DrawingManager().GetDrawing()
            _systemElement = New SystemElement(Me)
            _outdoorElement = New OutdoorElement(Me, _drawing)
            _webTypeControllerElement = New WebTypeControllerElement(Me, _outdoorElement.Positions, _systemElement.LocalServerPosition)
            _lantaliaLinkControllerElement = New LantaliaLinkControllerElement(Me, _outdoorElement.Positions, _systemElement.LocalServerPosition)
            _centralControllerElement = New CentralControllerElement(Me, _outdoorElement.Positions, _systemElement.LocalServerPosition)
        End Sub

        ''' <summary>
        ''' Clears every object from the canvas and sizes it to one page width and one page height
        ''' per needed page; a page height of 800 with outdoor positions up to page index 3 gives a
        ''' design height of 3200. It must follow CreatePosition, because the page count is read
        ''' from the outdoor positions.
        ''' </summary>
        Private Sub InitializeCanvas()
            ' キャンパスのオブジェクトを削除します。
            DesignDraw.ObjectRemoveAll()

            Dim pageSize As Size = GetPageSize()
            DesignDraw.DesignWidth = pageSize.Width
            'ページ数と外機台数が異なるケースを考慮し、DesignHeight をページ数分の長さにする
            DesignDraw.DesignHeight = pageSize.Height * GetNeedPageCount()
            DesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixels
        End Sub

        ''' <summary>
        ''' 図面作成を行います。
        ''' </summary>
        Public Overrides Sub Draw()
            ' EndUpdate sits in Finally so the canvas leaves update mode even when a drawing step
            ' throws.
            Try
                DesignDraw.BeginUpdate()

                Initialize()

                ' The page list is a List, so CreatePosition, DrawSystem and DrawBms can each
                ' enumerate it again and see the same pages in the same order.
                Dim lineOutdoorMap As IEnumerable(Of Page) = GetPageList()

                CreatePosition(lineOutdoorMap)

                InitializeCanvas()


                DrawSystem(lineOutdoorMap)
                DrawOutdoor()
                DrawCentralController()
                DrawLantaliaLinkController()
                DrawBms(lineOutdoorMap)
                DrawServer()

                ' Without a frame, every object is moved 30 by 30 as a margin; with a frame,
                ' DrawFrame applies its own shift of 200 by 40 instead.
                If Me.IsDrawFrame Then
                    DrawFrame()
                Else
                    DesignDraw.ObjectSelectAll(True)
                    DesignDraw.ObjectMove(30, 30)
                    DesignDraw.ObjectSelectOne()
                End If

                FinalizeDesign()
            Finally
                DesignDraw.EndUpdate()
            End Try
        End Sub

        Private Sub CreatePosition(ByVal lineOutdoorMap As IEnumerable(Of Page))
            Dim pageIndex As Int32 = 0

            For Each outdoors As Page In lineOutdoorMap
                If outdoors.Line1Outdoors IsNot Nothing Then
                    Dim outdoors1 As New List(Of OutdoorDetails)(outdoors.Line1Outdoors)

                    _outdoorElement.CreatePosition(pageIndex, outdoors1.ToArray)
                    _centralControllerElement.CreatePosition(pageIndex, outdoors1.ToArray)
                End If

                If outdoors.Line2Outdoors IsNot Nothing Then
                    Dim outdoors2 As New List(Of OutdoorDetails)(outdoors.Line2Outdoors)

                    _outdoorElement.CreatePosition(pageIndex + 1, outdoors2.ToArray)
                    _centralControllerElement.CreatePosition(pageIndex + 1, outdoors2.ToArray)
                End If

                ' Advances by two even when one line is Nothing, so page indexes stay tied to the
                ' order of the Page list.
                pageIndex = pageIndex + 2
            Next

            ' The web type and LANTALIA-Link elements share the central controller's position
            ' collection, so they draw at the positions just computed.
            _webTypeControllerElement.Positions = _centralControllerElement.Positions
            _lantaliaLinkControllerElement.Positions = _centralControllerElement.Positions
        End Sub

        ''' <summary>
        ''' システムを描画します。
        ''' </summary>
        Private Sub DrawSystem(ByVal lineOutdoorMap As IEnumerable(Of Page))
            ' In the compliant series the system element is drawn once per Page, e.g. Draw(0),
            ' Draw(1), Draw(2) for three pages; otherwise only Draw(0). The index counts Page
            ' objects, not the doubled position page index used by CreatePosition.
            Dim outdoors As New List(Of Page)(lineOutdoorMap)
            For i As Int32 = 0 To outdoors.Count - 1
                _systemElement.Draw(i)

                '互換シリーズでない場合は一度で終了する(BT2等)
                If Not Settings.CentralControllerSetting.BmsSystem.IsCompliantSeries Then Exit For
            Next
        End Sub

        ''' <summary>
        ''' 室外機を描画します。
        ''' </summary>
        Private Sub DrawOutdoor()
            _outdoorElement.Draw()
        End Sub

        ''' <summary>
        ''' 集中コントローラを描画します。
        ''' </summary>
        Private Sub DrawCentralController()
            _centralControllerElement.Draw()
        End Sub

        Private Sub DrawLantaliaLinkController()
            Dim setting As Midarel.Entity.CentralControllerEntity = Settings.CentralControllerSetting

            ' BMS-side controller settings are drawn with the web type element only for the
            ' compliant series. The compliant settings are drawn with the LANTALIA-Link element in
            ' every case.
            If setting.BmsSystem.IsCompliantSeries Then
                DrawLantaliaLinkController(setting.BmsSystemSettings, _webTypeControllerElement)
            End If

            DrawLantaliaLinkController(setting.CompliantSettings, _lantaliaLinkControllerElement)
        End Sub

        ''' <summary>
        ''' The web type element is passed through this parameter, so it must be a
        ''' LantaliaLinkControllerElement or derive from it.
        ''' </summary>
        Private Sub DrawLantaliaLinkController(ByVal controllerSettings As Midarel.Entity.ControllerSettingCollection, _
                                     ByVal drawElement As Elements.BmsSystem.LantaliaLinkControllerElement)
            For Each setting As Midarel.Entity.ControllerSettingEntity In controllerSettings
                drawElement.Draw(setting)
            Next
        End Sub

        ''' <summary>
        ''' Only the first outdoor unit of each line is passed on, so one set of interfaces is drawn
        ''' per line rather than per unit.
        ''' </summary>
        Private Sub DrawBms(ByVal lineOutdoorMap As IEnumerable(Of Page))
            For Each outdoors As Page In lineOutdoorMap
                If outdoors.Line1Outdoors IsNot Nothing Then
                    Dim outdoors1 As OutdoorDetails = outdoors.Line1Outdoors(0)
                    DrawBms(outdoors1)
                End If

                If outdoors.Line2Outdoors IsNot Nothing Then
                    Dim outdoors2 As OutdoorDetails = outdoors.Line2Outdoors(0)
                    DrawBms(outdoors2)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The non-compliant series gets the plain interface. When BmsSystem and NetworkSystem are
        ''' both non-zero, the touch-screen check comes first, so a series that is both touch-screen
        ''' and compliant gets the TSC interface. Both interface objects are built over the
        ''' LANTALIA-Link element's positions, which CreatePosition set to the central controller's.
        ''' </summary>
        Private Sub DrawBms(ByVal topOutdoor As OutdoorDetails)
            Dim setting As Midarel.Entity.CentralControllerEntity = Settings.CentralControllerSetting

            If Not setting.BmsSystem.IsCompliantSeries Then
                Dim interfaceElement As New InterfaceElement(Me, _outdoorElement.Positions, _lantaliaLinkControllerElement.Positions, _systemElement.LocalServerPosition)
                interfaceElement.Draw(topOutdoor)
            End If

            If setting.BmsSystem <> 0 And setting.NetworkSystem <> 0 Then
                Dim cmInterface As New CmInterfaceElement(Me, _outdoorElement.Positions, _lantaliaLinkControllerElement.Positions)
                Dim tscInterface As New TscInterfaceElement(Me, _outdoorElement.Positions, _lantaliaLinkControllerElement.Positions)

                If setting.BmsSystem.IsTouchScreenSeries() Then
                    tscInterface.Draw(topOutdoor)
                ElseIf setting.BmsSystem.IsCompliantSeries() Then
                    ' In the compliant series, a line on LANTALIA-Link (LantaliaLinkNo not 0) gets the CM
                    ' interface and any other line gets the touch-screen interface.
                    If topOutdoor.LantaliaLinkNo <> 0 Then
                        'LantaliaLink接続している場合
                        cmInterface.Draw(topOutdoor)
                    Else
                        'LantaliaLink接続していない場合
                        tscInterface.Draw(topOutdoor)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Uses the same condition as the CM and TSC interfaces in DrawBms, so the server appears
        ''' only when BmsSystem and NetworkSystem are both non-zero.
        ''' </summary>
        Private Sub DrawServer()
            Dim setting As Midarel.Entity.CentralControllerEntity = Settings.CentralControllerSetting

            If setting.BmsSystem <> 0 And setting.NetworkSystem <> 0 Then
                Dim localServer As New ServerElement(Me)
                localServer.Draw()
            End If
        End Sub

        Private Sub DrawFrame()
            ' Everything drawn so far is shifted 200 by 40 before the frame is added, so the
            ' frame itself keeps its own position.
            DesignDraw.ObjectSelectAll(True)
            DesignDraw.ObjectMove(200, 40)
            DesignDraw.ObjectSelectOne()

            ' FrameGraphics is given the same canvas, settings and equipment as this diagram.
            Dim frameGraphics As New FrameGraphics(DesignDraw, Settings, Equipment)
            frameGraphics.Draw()
        End Sub

        Private Function GetPageList() As IEnumerable(Of Page)
            ' Outdoor units are grouped by wiring system. The LantaliaLinkNo of the first unit in a
            ' group decides where the whole group goes.
            Dim lineOutdoorMap As New GenericMultiMap(Of String, OutdoorDetails)
            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                Dim detail As New OutdoorDetails(outdoor, Settings, Equipment)
                lineOutdoorMap.Add(detail.WiringSystem, detail)
            Next

            Dim pages As New List(Of Page)
            For Each outdoors As IList(Of OutdoorDetails) In lineOutdoorMap.Values
                '１列の物を処理
                If outdoors(0).LantaliaLinkNo = 1 Then
                    Dim newPage As New Page() With {.Line1Outdoors = outdoors}
                    pages.Add(newPage)
                End If
            Next

            For Each outdoors As IList(Of OutdoorDetails) In lineOutdoorMap.Values
                If outdoors(0).LantaliaLinkNo = 2 Then
                    Dim targetPage As Page = Nothing

                    '２列処理。追加すべきページを探す
                    For Each item As Page In pages
                        If item.Line2Outdoors Is Nothing Then
                            targetPage = item
                            Exit For
                        End If
                    Next
                    If targetPage Is Nothing Then
                        targetPage = New Page()
                        pages.Add(targetPage)
                    End If

                    targetPage.Line2Outdoors = outdoors
                End If
            Next

            For Each outdoors As IList(Of OutdoorDetails) In lineOutdoorMap.Values
                Dim outdoor As OutdoorDetails = outdoors(0)

                '１列、２列で始まっていない場合（TCC情報など）１列目があるものは２列目にセットし、
                'なければ１列目にセットし、LantaliaLink制御箇所に表示されるようにする
                If outdoor.LantaliaLinkNo <> 1 AndAlso outdoor.LantaliaLinkNo <> 2 Then
                    Dim targetPage As Page = Nothing

                    '追加すべきページを探す
                    For Each item As Page In pages
                        If item.Line2Outdoors Is Nothing Then
                            targetPage = item
                            Exit For
                        End If
                    Next

                    If targetPage Is Nothing Then
                        targetPage = New Page()
                        targetPage.Line1Outdoors = outdoors
                        pages.Add(targetPage)
                    Else
                        targetPage.Line2Outdoors = outdoors
                    End If
                End If
            Next

            Return pages
        End Function

        ''' <summary>
        ''' ページの1boxのサイズを取得します。
        ''' </summary>
        ''' <returns>1boxのサイズ</returns>
        Protected Overrides Function GetPageSize() As Size
            ' The Static local keeps its value between calls on this instance, so the size is
            ' computed once and a later change of ExportType does not alter it; Size.Empty marks a
            ' size not yet computed.
            Static pageSize As Size = Size.Empty

            If Not pageSize.Equals(Size.Empty) Then
                Return pageSize
            End If

            Dim designID As String = If(ExportType = St.ExportType.Excel, "ExcelFrameLine", "FrameLine")

            ' The page size is the extent of the frame lines from the origin: the largest Right
            ' and the largest Bottom. Lines with Right 100 and 750 and Bottom 500 and 300 give 750
            ' by 500. With no lines it stays Empty and is computed again on the next call.
            Dim lines As DesignCollection = _drawing.GetBlueprintCollection(designID)
            For Each line As DesignEntity In lines
                If pageSize.Width < line.Right Then pageSize.Width = line.Right
                If pageSize.Height < line.Bottom Then pageSize.Height = line.Bottom
            Next

            Return pageSize
        End Function

        ''' <summary>
        ''' Returns the highest Page index among the outdoor positions plus one; positions on pages
        ''' 0, 1 and 3 give 4, and no positions give 0.
        ''' </summary>
        Private Function GetNeedPageCount() As Int32
            Dim maxLength As Int32 = -1

            For Each position As ImagePositionEntity In _outdoorElement.Positions
                If maxLength < position.Page Then maxLength = position.Page
            Next

            Return maxLength + 1
        End Function

#End Region

        ''' <summary>
        ''' One sheet of the diagram with up to two groups of outdoor units; GetPageList may leave
        ''' either line as Nothing, and CreatePosition and DrawBms check for that.
        ''' </summary>
        Private Class Page

            Private _line1Outdoors As IList(Of OutdoorDetails)
            Private _line2Outdoors As IList(Of OutdoorDetails)

            Public Property Line1Outdoors() As IList(Of OutdoorDetails)
                Get
                    Return _line1Outdoors
                End Get
                Set(ByVal value As IList(Of OutdoorDetails))
                    _line1Outdoors = value
                End Set
            End Property

            Public Property Line2Outdoors() As IList(Of OutdoorDetails)
                Get
                    Return _line2Outdoors
                End Get
                Set(ByVal value As IList(Of OutdoorDetails))
                    _line2Outdoors = value
                End Set
            End Property

        End Class

    End Class

End Namespace
