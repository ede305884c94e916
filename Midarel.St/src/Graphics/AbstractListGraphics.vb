Imports Midarel.St.Entity
Imports Midarel.St.UI.Forms.Control.Design

Namespace Graphics
    ''' <summary>
    ''' 一覧表の図の基底クラスです。列は見出しデザインの Layer を列番号とし、非表示に設定された列は作りません。
    ''' 列幅は見出しと値の最大文字幅に合わせて左から詰め、値の行は見出しの下に本文デザインの高さで積みます。
    ''' 結合見出しデザインは列ごとに置き、隣り合う列で文字が同じものを 1 つにまとめます。
    ''' </summary>
    Public MustInherit Class AbstractListGraphics
        Inherits AbstractGraphics

        ''' <summary>文字の左右の余白</summary>
        Private Const TextMargin As Integer = 6

        ''' <summary>
        ''' Created on first read of the Drawing property and then reused, so every blueprint lookup
        ''' made by one instance goes to the same DrawingEntity.
        ''' </summary>
        Private _drawing As DrawingEntity
        ''' <summary>
        ''' Filled by AddMergableHeader and read by MergeColumnHeader, so AddMergableHeader must run
        ''' first. Holds one merge header per column; if two merge designs share a Layer, the later
        ''' one replaces the earlier here, though both stay in the column's Headers.
        ''' </summary>
        Private _mergeHeaders As New Dictionary(Of TableColumnDesign, DesignEntity)

        ''' <summary>見出しデザインの ID</summary>
        Protected MustOverride ReadOnly Property HeaderDesignID As String
        ''' <summary>本文 (値) デザインの ID</summary>
        Protected MustOverride ReadOnly Property BodyDesignID As String
        ''' <summary>結合見出しデザインの ID</summary>
        Protected MustOverride ReadOnly Property MergeHeaderDesignID As String
        ''' <summary>列の表示設定</summary>
        Protected MustOverride ReadOnly Property VisibilityCollection As Midarel.Entity.ColumnVisibilityCollection
        ''' <summary>ページ数</summary>
        Protected MustOverride ReadOnly Property PageCount As Integer

        ''' <summary>一覧を描画します。文字幅は g で測ります。</summary>
        Protected MustOverride Sub DrawList(ByVal g As System.Drawing.Graphics)

        Public Sub New(ByVal designDraw As DesignDraw, ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)
        End Sub

        Private ReadOnly Property Drawing As DrawingEntity
            Get
                ' GetPageSize, CreateHeader, GetBodyDesigns and AddMergableHeader all read through
                ' this property, so the manager is asked for the drawing only once.
                If _drawing Is Nothing Then
                    _drawing = New Manager.DrawingManager().GetDrawing()
                End If
                Return _drawing
            End Get
        End Property

        Public Overrides Sub Draw()
            Try
                ' Paired with EndUpdate in the Finally block, so the update is closed even when
                ' DrawList or the frame drawing throws.
                DesignDraw.BeginUpdate()
                ' Clears objects from any earlier Draw call, so a redraw does not stack a second
                ' copy of the list.
                DesignDraw.ObjectRemoveAll()
                Dim pageSize As Size = GetPageSize()
                DesignDraw.DesignWidth = pageSize.Width
                ' The canvas holds every page stacked vertically, with at least one page when
                ' PageCount is zero or less. For example, a page 800 high with PageCount 3 gives a
                ' height of 2400.
                DesignDraw.DesignHeight = pageSize.Height * Math.Max(1, PageCount)
                DesignDraw.ScaleMode = DesignDraw.ScaleModes.Pixels

                ' The 1×1 bitmap exists only to supply a Graphics object that DrawList uses to
                ' measure text widths. It is disposed right afterwards, and nothing drawn on it is
                ' kept.
                Using canvas As New Bitmap(1, 1)
                    Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(canvas)
                        DrawList(g)
                    End Using
                End Using

                ' The frame is drawn after the list and is given the same ExportType, so it uses
                ' the same frame design that GetPageSize chose.
                If IsDrawFrame Then
                    Dim frame As New FrameGraphics(DesignDraw, Settings, Equipment) With {.ExportType = ExportType}
                    frame.Draw()
                End If
                FinalizeDesign()
            Finally
                DesignDraw.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 1 ページの大きさ (図枠の右端・下端) を返します。Excel 出力では Excel 用の図枠を使います。
        ''' </summary>
        Protected Overrides Function GetPageSize() As Size
            Dim designID As String = If(ExportType = St.ExportType.Excel, "ExcelFrameLine", "FrameLine")
            Dim pageSize As Size = Size.Empty
            ' The page size is the largest Right and the largest Bottom over all frame lines. For
            ' example, lines with Right 500 and 820 give a width of 820. With no lines the size
            ' stays 0×0, which still yields one page height of 0 in Draw.
            For Each line As DesignEntity In Drawing.GetBlueprintCollection(designID)
                If pageSize.Width < line.Right Then pageSize.Width = line.Right
                If pageSize.Height < line.Bottom Then pageSize.Height = line.Bottom
            Next
            Return pageSize
        End Function

        ''' <summary>
        ''' 表示する列の見出しから列を作り、列番号順に並べます。
        ''' </summary>
        Protected Sub CreateHeader(ByVal columns As TableColumnDesignCollection)
            For Each design As DesignEntity In Drawing.GetBlueprintCollection(HeaderDesignID)
                ' Only a visibility entry that exists and is set to not visible hides a column. A
                ' Layer that has no entry is shown.
                Dim visibility As Midarel.Entity.ColumnVisibilityEntity = VisibilityCollection.GetEntity(design.Layer)
                If visibility IsNot Nothing AndAlso Not visibility.Visible Then Continue For

                ' Header designs that share a Layer go into the same column, one after another in
                ' Headers.
                If Not columns.Exists(design.Layer) Then
                    columns.Add(design.Layer)
                End If
                columns.GetEntity(design.Layer).Headers.Add(design.Clone())
            Next
            ' Columns are ordered by Index. SetPositionX and MergeColumnHeader both take this
            ' order as the left-to-right order.
            columns.Sort(Function(x, y) x.Index.CompareTo(y.Index))
        End Sub

        ''' <summary>本文 (値) のデザインを返します。</summary>
        Protected Function GetBodyDesigns() As IEnumerable(Of DesignEntity)
            Return Drawing.GetBlueprintCollection(BodyDesignID).Clone()
        End Function

        ''' <summary>
        ''' 列幅を見出しの幅と最大文字幅 (余白込み) の大きい方にし、最初の見出しの左端から順に並べます。
        ''' </summary>
        Protected Sub SetPositionX(ByVal columns As TableColumnDesignCollection, ByVal g As System.Drawing.Graphics)
            If columns.Count = 0 Then Return
            ' Layout starts at the leftmost header's Left. DefaultIfEmpty(0) makes the start 0
            ' when no column has any header, instead of letting Min throw.
            Dim x As Integer = columns.SelectMany(Function(c) c.Headers).Select(Function(d) d.Left).DefaultIfEmpty(0).Min()
            For Each column As TableColumnDesign In columns
                ' The width is the widest text plus both margins, or the widest header if that is
                ' larger. For example, text 100 wide gives 112, and a header 150 wide raises it to
                ' 150.
                Dim width As Integer = column.GetMaximumTextWidth(g) + TextMargin * 2
                For Each header As DesignEntity In column.Headers
                    width = Math.Max(width, header.Width)
                Next
                ' Every design in the column gets the same Left and Right. Because x then advances
                ' by the full width, adjacent columns touch with no gap, and MergeColumnHeader
                ' relies on that when it checks Right = Left.
                For Each design As DesignEntity In column.ToDesigns()
                    design.Left = x
                    design.Right = x + width
                Next
                x += width
            Next
        End Sub

        ''' <summary>
        ''' 値の行を見出しの最下端から、本文デザインの高さで 1 行ずつ下へ並べます。
        ''' </summary>
        Protected Sub SetPositionY(ByVal columns As TableColumnDesignCollection)
            Dim top As Integer = columns.GetHeaderMostBottom()
            For Each column As TableColumnDesign In columns
                ' Each column restarts at the same top, so rows line up across columns only where
                ' the body heights in each row match.
                Dim rowTop As Integer = top
                For Each data As DesignEntity In column.Datas
                    Dim height As Integer = data.Height
                    data.Top = rowTop
                    data.Bottom = rowTop + height
                    rowTop += height
                Next
            Next
        End Sub

        ''' <summary>
        ''' 結合見出しを、その Layer の列の幅で列の見出しに加えます。
        ''' </summary>
        Protected Sub AddMergableHeader(ByVal columns As TableColumnDesignCollection)
            ' Cleared so that merge headers from an earlier call do not survive into this layout.
            _mergeHeaders.Clear()
            For Each design As DesignEntity In Drawing.GetBlueprintCollection(MergeHeaderDesignID)
                If Not columns.Exists(design.Layer) Then Continue For
                Dim column As TableColumnDesign = columns.GetEntity(design.Layer)
                Dim merge As DesignEntity = design.Clone()
                ' The merge header takes the horizontal span of the column's first header. A
                ' column with no headers keeps the blueprint position.
                If column.Headers.Count > 0 Then
                    merge.Left = column.Headers(0).Left
                    merge.Right = column.Headers(0).Right
                End If
                column.Headers.Add(merge)
                _mergeHeaders(column) = merge
            Next
        End Sub

        ''' <summary>
        ''' 隣り合う列の結合見出しの文字が同じとき、左の見出しを右の列の右端まで広げて 1 つにします。
        ''' まとめた見出しの文字が入りきらないときは文字を縮めずそのまま残します。
        ''' </summary>
        Protected Sub MergeColumnHeader(ByVal columns As TableColumnDesignCollection, ByVal g As System.Drawing.Graphics)
            ' Tracks the merge header that is currently being widened. It is reset at any column
            ' without a merge header, so a merge never spans across that column.
            Dim current As DesignEntity = Nothing
            For Each column As TableColumnDesign In columns
                Dim merge As DesignEntity = Nothing
                If Not _mergeHeaders.TryGetValue(column, merge) Then
                    current = Nothing
                    Continue For
                End If
                ' For example, columns 0–100 and 100–180 that both read "X" give one header from 0
                ' to 180. A third "X" column at 180–250 widens that same header to 250, because
                ' current still points to it.
                If current IsNot Nothing AndAlso current.Text = merge.Text AndAlso current.Right = merge.Left Then
                    current.Right = merge.Right
                    ' The header is removed from the column but stays in _mergeHeaders until the
                    ' next AddMergableHeader call.
                    column.Headers.Remove(merge)
                Else
                    current = merge
                End If
            Next
        End Sub

        ''' <summary>
        ''' 各セルの周囲に罫線を引きます。
        ''' </summary>
        Protected Sub DrawBorder(ByVal designs As IEnumerable(Of DesignEntity))
            ' All four edges are drawn for each cell, so an edge shared by two adjacent cells is
            ' drawn twice.
            For Each design As DesignEntity In designs
                DrawLine(design.Left, design.Top, design.Right, design.Top)
                DrawLine(design.Right, design.Top, design.Right, design.Bottom)
                DrawLine(design.Left, design.Bottom, design.Right, design.Bottom)
                DrawLine(design.Left, design.Top, design.Left, design.Bottom)
            Next
        End Sub
    End Class
End Namespace
