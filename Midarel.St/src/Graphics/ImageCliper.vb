' Works out crop rectangles for the design image of one outdoor unit's piping tree, where marked
' joint settings split the image. The tree is walked through a MapController built from the same
' settings and equipment. Walks go down through GetChildren to find the farthest column and row,
' and up through GetParent to find a marked joint above another. One method gives the overall trim
' size, the other one rectangle per marked joint, sorted top to bottom and then left to right.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports LantaliaEntity = Midarel.Entity
Imports Midarel.St.Controller
Imports Midarel.St.Graphics.Elements.Piping
Imports Constant = Midarel.St.Graphics.Elements.Piping.Constant
Imports Midarel.St.Entity

Namespace Graphics
    ''' <summary>
    '''   設計図画像の「切り抜き」情報が必要な操作を提供する機能を扱うクラスです。
    ''' </summary>
    Public Class ImageCliper

        ''' <summary>共同ヘッダの分岐数を表します。</summary>
        Private Const YJointPipeCount As Integer = 2

        ''' <summary>システム定数を表すインスタンスが保存されます。</summary>
        Private _settings As LantaliaEntity.Settings
        ''' <summary>機器設定を表すインスタンスが保存されます。</summary>
        Private _equipment As LantaliaEntity.EquipmentEntity
        ''' <summary>
        ''' Gives parent and child links between units; every tree walk in this class goes through
        ''' it.
        ''' </summary>
        Private _map As MapController

        ''' <summary>
        '''   新しいインスタンスを初期化します。
        ''' </summary>
        ''' <param name="settings">システム定数を表すインスタンス です。</param>
        ''' <param name="equipment">機器設定を表すインスタンス です。</param>
        Public Sub New(ByVal settings As LantaliaEntity.Settings, ByVal equipment As LantaliaEntity.EquipmentEntity)
            _settings = settings
            _equipment = equipment
            _map = New MapController(settings, equipment)
        End Sub

        ''' <summary>
        ''' 区切線で画像を切る
        ''' </summary>
        Public Function GetTrimRectangles(ByVal outdoorNo As Integer) As Rectangle
            ' The trim area is never smaller than 16 columns by 3 rows, even for an outdoor unit
            ' with no joints.
            Dim width As Integer = 16
            Dim height As Integer = 3

            ' 区切線の検索
            For Each pipe As LantaliaEntity.JointSetting In _settings.JointSettings
                If pipe.DrawOutdoorUnitNo <> outdoorNo Then Continue For
                ' Marked joints, and joints under a marked joint, are left out here because their
                ' part of the tree gets a clipping rectangle instead.
                If pipe.PageBreakMarker Then Continue For

                Dim Detail As New ST.Entity.JointDetails(pipe, _settings, _equipment)
                If IsParentPageBreak(Detail) Then Continue For
                ' These walks stop at marked joints, so split-off parts below them don't widen the
                ' trim; one column and two rows are added as margin.
                width = Math.Max(width, GetMostRightColumn(Detail, -1, True) + 1)
                height = Math.Max(height, GetMostBottomRow(Detail, -1, True) + 2)
            Next

            ' The rectangle starts at the origin, and its width adds half a grid width to the
            ' column count.
            Dim point As New Rectangle(0, 0, width * Constant.GridWidth + Constant.HarfWidth, height * Constant.GridHeight)
            Return point
        End Function


        ''' <summary>
        ''' 親が画像を切る区切線（ColumnIsOneLine）でないか確認
        ''' </summary>
        Private Function IsParentPageBreak(ByVal detail As St.Entity.JointDetails) As Boolean
            Dim unit As IUnit = Nothing
            Dim ret As Boolean = False
            ' Climbs parents until an outdoor unit or the top of the tree; the first marked joint
            ' found makes the result True, and ancestors that are not joints are passed over.
            unit = _map.GetParent(detail)
            Do While Not unit Is Nothing AndAlso unit.UnitDataType <> DataType.Outdoor
                Dim jointDetail As ST.Entity.JointDetails = TryCast(unit, ST.Entity.JointDetails)
                If Not jointDetail Is Nothing Then
                    ret = jointDetail.PageBreakMarker
                End If

                If ret = True Then
                    Exit Do
                End If

                unit = _map.GetParent(unit)
            Loop

            Return ret
        End Function

        ''' <summary>
        '''   区切り線の矩形を作成します 
        ''' </summary>
        ''' <param name="outdoorNo">室外機No</param>
        ''' <remarks>区切り配管情報から作成します</remarks>
        Public Function GetClippingRectangles(ByVal outdoorNo As Integer) As IEnumerable(Of Rectangle)
            Dim result As New List(Of Rectangle)

            For Each pipe As LantaliaEntity.JointSetting In _settings.JointSettings
                If pipe.DrawOutdoorUnitNo <> outdoorNo Then Continue For
                ' Only marked joints start a clipping rectangle.
                If Not pipe.PageBreakMarker Then Continue For

                Dim Detail As New ST.Entity.JointDetails(pipe, _settings, _equipment)

                ' 分岐数が２以外の場合、左にずらす
                Dim pipeOffset As Integer = If(Detail.Branch = YJointPipeCount, 0, -4 * Constant.LineSize)
                Dim left As Integer = GetLeftPoint(Detail.Column) + pipeOffset
                Dim top As Integer = GetTopPoint(Detail.Row)
                ' The right and bottom edges lie one grid past the farthest column and row of the
                ' whole subtree, including marked joints nested below, since these walks do not
                ' stop at markers.
                Dim width As Integer = GetLeftPoint(GetMostRightColumn(Detail) + 1) - left
                Dim height As Integer = GetTopPoint(GetMostBottomRow(Detail) + 1) - top

                result.Add(New Rectangle(left, top, width, height))
            Next

            ' ソートする
            Dim cmp As Comparison(Of Rectangle) = AddressOf CompareRectangle
            result.Sort(cmp)

            Return result
        End Function

        ''' <summary>
        '''  列番号からポイントを取得
        ''' </summary>
        ''' <param name="column">列番号</param>
        Private Function GetLeftPoint(ByVal column As Integer) As Integer
            ' Left edge of a column: its grid start plus a quarter grid width.
            Return column * Constant.GridWidth + Constant.QuarterWidth
        End Function

        ''' <summary>
        '''  行番号からポイントを取得
        ''' </summary>
        ''' <param name="row">行番号</param>
        Private Function GetTopPoint(ByVal row As Integer) As Integer
            ' Top edge of a row: its grid start plus a quarter grid height plus a fixed 80.
            Return row * Constant.GridHeight + Constant.QuarterHeight + 80
        End Function

        ''' <summary>
        ''' 一番右の座標位置を取得
        ''' </summary>
        Private Function GetMostRightColumn(ByVal unit As IUnit) As Integer

            Return GetMostRightColumn(unit, -1, False)
        End Function

        ''' <summary>
        ''' 一番右の座標位置を取得
        ''' </summary>
        Private Function GetMostRightColumn(ByVal unit As IUnit, ByVal column As Integer, ByVal isStopPageBreakMark As Boolean) As Integer
            ' Indoor units count three columns beyond their own column and offset, so their
            ' drawing width is included.
            Dim offsetcolumn As Integer = unit.OffsetColumn + If(unit.UnitDataType = DataType.Indoor, 3, 0)
            ' The column carries the largest value so far through the recursion; starting at -1
            ' lets the first unit always set it.
            If column < unit.Column + offsetcolumn Then
                column = unit.Column + offsetcolumn
            End If

            If isStopPageBreakMark AndAlso unit.UnitDataType = DataType.Joint Then
                Dim jointDetail As JointDetails = DirectCast(unit, JointDetails)
                ' With the flag set, a marked joint still counts its own column, but its children
                ' are not visited.
                If jointDetail.PageBreakMarker Then
                    Return column
                End If
            End If

            For Each child As IUnit In _map.GetChildren(unit, False)

                column = GetMostRightColumn(child, column, isStopPageBreakMark)

            Next

            Return column
        End Function

        ''' <summary>
        ''' 一番下の座標位置を取得
        ''' </summary>
        Private Function GetMostBottomRow(ByVal unit As St.Entity.IUnit) As Integer

            Return GetMostBottomRow(unit, -1, False)
        End Function

        ''' <summary>
        ''' 一番下の座標位置を取得
        ''' </summary>
        Private Function GetMostBottomRow(ByVal unit As St.Entity.IUnit, ByVal row As Integer, ByVal isStopPageBreakMark As Boolean) As Integer
            ' Same walk as for columns, but using Row with no offset or indoor extra.
            If row < unit.Row Then
                row = unit.Row
            End If

            If isStopPageBreakMark AndAlso unit.UnitDataType = DataType.Joint Then
                Dim jointDetail As JointDetails = DirectCast(unit, JointDetails)
                If jointDetail.PageBreakMarker Then
                    Return row
                End If
            End If

            For Each child As St.Entity.IUnit In _map.GetChildren(unit, False)
                row = GetMostBottomRow(child, row, isStopPageBreakMark)
            Next

            Return row
        End Function

        ''' <summary>
        ''' Rectangle配列のソート
        ''' </summary>
        Private Shared Function CompareRectangle(ByVal x As Rectangle, ByVal y As Rectangle) As Integer
            ' Orders by top, then by left, so rectangles read in rows from top to bottom.
            If x.Top <> y.Top Then
                Return x.Top - y.Top
            End If

            Return x.Left - y.Left
        End Function

    End Class

End Namespace
