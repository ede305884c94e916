' Base class for the piping-diagram elements. It keeps the MapRepository and the page-break flag
' it is given and hands both to the helper elements it creates for connection lines, PMV marks and
' information text. Those helpers receive Me as their IDesignGraphics, so they draw on the same
' surface. When page breaks are enabled, search tags are built from the map and each one records
' the DrawKey of the unit's page-top unit under "PAGETOP". The class also numbers page-break
' joints within their top unit.
Imports Midarel.St.Graphics.Strings
Imports Midarel.St.Entity
Imports Midarel.St.Controller
Imports System.Drawing
Imports Midarel.St.UI
Imports Midarel.St.UI.Forms


Namespace Graphics.Elements.Piping
    Public MustInherit Class AbstractPipingElement
        Inherits AbstractElement

        ''' <summary>
        ''' Used both to build search tags and to find page-break marker units when numbering pages.
        ''' </summary>
        Private _map As MapRepository
        Private ReadOnly _allowPageBreak As Boolean
        ''' <summary>
        ''' One shared empty dictionary is returned by every instance when page breaks are off, so
        ''' callers must treat it as read-only.
        ''' </summary>
        Private Shared ReadOnly _emptyTagList As New Dictionary(Of String, Object)

        Public ReadOnly Property AllowPageBreak() As Boolean
            Get
                Return Me._allowPageBreak
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="baseGraphics">描画オブジェクト</param>
        ''' <param name="map">空間管理オブジェクト</param>
        ''' <param name="allowPageBreak">改ページ対応ならTrue, そうでなければ False を指定してください。</param>
        ''' <remarks></remarks>
        Protected Sub New(ByVal baseGraphics As IDesignGraphics,
                          ByVal map As MapRepository, ByVal allowPageBreak As Boolean)
            MyBase.New(baseGraphics)
            Me._map = map
            Me._allowPageBreak = allowPageBreak
        End Sub

        ''' <summary>
        ''' 検索タグ及びホットスポット設定
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Protected Sub SetImageTagForSearch(ByVal unit As DrawItemEntity)
            ' The hotspot is keyed by the unit's Key and carries its Type boxed as Object; the
            ' search tag follows only when page breaks are allowed.
            SetHotSpot(unit.Key, CType(unit.Type, Object), True)
            SetTagForSearch(unit)
        End Sub

        ''' <summary>
        ''' 検索タグ設定
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <remarks></remarks>
        Protected Sub SetTagForSearch(ByVal unit As DrawItemEntity)
            ' Without page-break support no tag is attached at all, so no map lookup is done.
            If (Me.AllowPageBreak) Then
                Me.SetSelectedObjectTag(Me.CreateTagForSearch(unit))
            End If
        End Sub

        ''' <summary>
        ''' 検索タグ生成
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns>タグ値</returns>
        ''' <remarks></remarks>
        Protected Function CreateTagForSearch(ByVal unit As DrawItemEntity) As IEnumerable(Of KeyValuePair(Of String, Object))
            ' Page-break mode off yields the shared empty list, so a caller that passes the result
            ' to DrawText attaches no search data.
            If (Me._allowPageBreak = False) Then
                Return AbstractPipingElement._emptyTagList
            End If

            ' For example, a unit whose page-top unit has DrawKey "K1" yields the single pair
            ' PAGETOP = "K1".
            Return TagFactory.Create(unit, Me._map)
        End Function

        ''' <summary>
        ''' 接続情報の描画
        ''' </summary>
        ''' <param name="item">自身のアイテム情報</param>
        ''' <param name="imageRectangle">描画領域</param>
        ''' <remarks></remarks>
        Protected Sub DrawConnectInformation(ByVal item As DrawItemEntity, ByVal imageRectangle As Rectangle)
            ' The helper gets Me as its graphics object and the same page-break flag, so its lines
            ' and tags land on this drawing with the same tagging rules.
            Dim ele As New ConnectElement(Me, Me._map, Me.AllowPageBreak)
            ele.Draw(item.Parent, item, imageRectangle)
        End Sub

        ''' <summary>
        ''' PMV描画
        ''' </summary>
        ''' <param name="item"></param>
        ''' <remarks></remarks>
        Protected Sub DrawPmvElement(ByVal item As DrawItemEntity)
            Dim ele As New PmvElement(Me, Me._map, Me.AllowPageBreak)
            ele.Draw(item)
        End Sub

        ''' <summary>
        ''' 情報テキスト描画
        ''' </summary>
        ''' <param name="item">対象</param>
        ''' <param name="infoPoint">描画開始位置</param>
        ''' <param name="appearances">表記</param>
        ''' <remarks></remarks>
        Protected Sub DrawInformationText(ByVal item As DrawItemEntity, ByVal infoPoint As Point, _
                                          ByVal fontSize As Single, ByVal appearances As IEnumerable(Of StringAppearance))
            Dim ele As New InformationElement(Me, Me._map, Me.AllowPageBreak)
            ele.Draw(item, infoPoint, fontSize, appearances)
        End Sub

        ''' <summary>
        ''' 改ページ機器の場合の改ページNo計算（改ページユニット内でのNo)
        ''' </summary>
        ''' <param name="unit">改ページアイテム</param>
        ''' <returns>改ページNo( 1 スタート )</returns>
        ''' <remarks></remarks>
        Protected Function CalculatePageNumber(ByVal unit As DrawItemEntity) As Integer
            ' Numbering is relative to the unit's top parent, so each top unit's page-break joints
            ' count from 1.
            Dim topUnit As IUnit = Me._map.GetTopParent(unit.DrawUnit)
            Dim makerUnitList As New List(Of IUnit)(Me._map.GetPageBreakMakerUnit(topUnit))

            For i As Integer = 0 To makerUnitList.Count - 1
                ' Matches by comparing the marker unit's DrawKey with the item's Key. If the
                ' markers are A, B, C and the item's Key equals B's DrawKey, the result is 2.
                If makerUnitList.Item(i).DrawKey = unit.Key Then
                    Return i + 1
                End If
            Next

            ' Reached when the item is not among its top unit's marker units, so callers should
            ' first check IsPageMakerUnit.
            Throw New InvalidOperationException("改ページが設定された機器が見つかりません。")
        End Function

        ''' <summary>
        ''' 改ページの原因となるユニットか余裕
        ''' </summary>
        ''' <param name="unit"></param>
        ''' <returns>改ページの原因となるユニットならTrue</returns>
        ''' <remarks></remarks>
        Protected Function IsPageMakerUnit(ByVal unit As DrawItemEntity) As Boolean
            ' AndAlso short-circuits, so the JointDetails cast is attempted only for Joint items.
            Return unit.Type = DataType.Joint AndAlso CType(unit.DrawUnit, JointDetails).PageBreakMarker
        End Function

    End Class

    ''' <summary>
    ''' Builds the one-entry search tag that is used whenever page breaks are enabled.
    ''' </summary>
    Public Class TagFactory

        Public Shared Function Create(ByVal unit As DrawItemEntity, ByVal map As MapRepository) As IEnumerable(Of KeyValuePair(Of String, Object))
            ' The page-top unit is looked up from the item's DrawUnit; the tag stores that unit's
            ' DrawKey.
            Dim pageTopUnit As IUnit = map.GetPageTopUnit(unit.DrawUnit)
            Dim val As New Dictionary(Of String, Object)

            val("PAGETOP") = pageTopUnit.DrawKey
            Return val
        End Function
    End Class

End Namespace
