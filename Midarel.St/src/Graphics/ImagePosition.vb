' Records where images sit in a grid laid out across pages. Each ImagePositionEntity holds the
' source unit number, its coordinates and offset, its size, and its column, row and page.
' ImagePositionCollection finds entries by number or by grid cell, and measures the extreme left
' edge or bottom edge of a row or of a column span within a row. Every lookup walks the whole
' collection in insertion order and returns the first match, so with duplicate cells the earlier
' entry wins. Entities sort by row and then by column, while equality and hashing compare eight of
' the stored values.
Namespace Graphics

    Public Class ImagePositionCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of ImagePositionEntity)

        ''' <summary>
        ''' Returns Nothing when no entry carries that number.
        ''' </summary>
        Public Function GetImagePosition(ByVal no As Integer) As ImagePositionEntity
            For Each position As ImagePositionEntity In Me
                If position.No = no Then
                    Return position
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Matches column and row on any page, so on multi-page layouts the first page added wins;
        ''' returns Nothing if none match.
        ''' </summary>
        Public Function GetImagePosition(ByVal column As Integer, ByVal row As Integer) As ImagePositionEntity
            For Each position As ImagePositionEntity In Me
                If position.Column = column AndAlso position.Row = row Then
                    Return position
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Page-specific form of the cell lookup, which returns Nothing when no entry matches all
        ''' three values.
        ''' </summary>
        Public Function GetImagePosition(ByVal column As Integer, ByVal row As Integer, ByVal page As Integer) As ImagePositionEntity
            For Each position As ImagePositionEntity In Me
                If position.Column = column AndAlso _
                   position.Row = row AndAlso _
                   position.Page = page Then

                    Return position
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the smallest Left among entries in the row whose column passes Range.Within.
        ''' When nothing matches it returns Integer.MaxValue, which callers must check for before
        ''' using the result as a coordinate.
        ''' </summary>
        Public Function GetMostLeftPosition( _
            ByVal columnFrom As Integer, _
            ByVal columnTo As Integer, _
            ByVal row As Integer) As Integer

            Dim result As Integer = Integer.MaxValue
            Dim range As New Range(columnFrom, columnTo)

            For Each position As ImagePositionEntity In Me
                If position.Row = row AndAlso range.Within(position.Column) Then
                    result = Math.Min(result, position.Left)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Same maximum-bottom search restricted only by row, across all columns and pages.
        ''' </summary>
        Public Function GetMostBottomPosition(ByVal row As Integer) As Integer
            Return Me.GetMostBottomPosition(Function(position As ImagePositionEntity) position.Row = row)
        End Function

        Public Function GetMostBottomPosition( _
            ByVal columnFrom As Integer, _
            ByVal columnTo As Integer, _
            ByVal row As Integer) As Integer

            Dim range As New Range(columnFrom, columnTo)
            Return Me.GetMostBottomPosition( _
                Function(position As ImagePositionEntity) position.Row = row AndAlso range.Within(position.Column))
        End Function

        ''' <summary>
        ''' Returns the largest Bottom (Y + Height) among matching entries; e.g. Y 100 with Height
        ''' 40 gives 140. With no match it returns Integer.MinValue.
        ''' </summary>
        Private Function GetMostBottomPosition( _
            ByVal condition As Predicate(Of ImagePositionEntity)) As Integer

            Dim result As Integer = Integer.MinValue

            For Each position As ImagePositionEntity In Me
                If condition(position) Then
                    result = Math.Max(result, position.Bottom)
                End If
            Next

            Return result
        End Function

    End Class

    ''' <summary>画像の位置を表します。</summary>
    Public Class ImagePositionEntity
        Implements IComparable, IComparable(Of ImagePositionEntity), IEquatable(Of ImagePositionEntity)

        ''' <summary>画像の元となった機器の号機を示す番号を取得または設定します。</summary>
        ''' <remarks>機器の存在しないセルの場合は捨て値が設定されます。</remarks>
        Public Property No() As Integer

        ''' <summary>画像の座標Xを取得または設定します。</summary>
        Public Property X() As Integer

        ''' <summary>画像の座標Yを取得または設定します。</summary>
        Public Property Y() As Integer

        ''' <summary>画像の座標を取得します。</summary>
        Public ReadOnly Property Point() As Point
            Get
                Return New Point(Me.X, Me.Y)
            End Get
        End Property

        ''' <summary>オフセットの座標Xを取得または設定します。</summary>
        Public Property OffsetX() As Integer

        ''' <summary>オフセットの座標Yを取得または設定します。</summary>
        Public Property OffsetY() As Integer

        ''' <summary>オフセットの座標を取得します。</summary>
        Public ReadOnly Property OffsetPoint() As Point
            Get
                Return New Point(Me.OffsetX, Me.OffsetY)
            End Get
        End Property

        ''' <summary>一次元配列の場合の行番号を取得または設定します。</summary>
        Public Property Column() As Integer

        ''' <summary>二次元配列の場合の行番号を取得または設定します。</summary>
        Public Property Row() As Integer

        ''' <summary>画像の幅を取得または設定します。</summary>
        Public Property Width() As Integer

        ''' <summary>画像の高さを取得または設定します。</summary>
        Public Property Height() As Integer

        ''' <summary>画像の座標Xを取得します。</summary>
        Public ReadOnly Property Left() As Integer
            Get
                Return Me.X
            End Get
        End Property

        ''' <summary>画像の右端を取得します。</summary>
        Public ReadOnly Property Right() As Integer
            Get
                ' Width defaults to 0 in every constructor, so Right equals Left until Width is
                ' set.
                Return Me.X + Me.Width
            End Get
        End Property

        ''' <summary>画像の座標Yを取得します。</summary>
        Public ReadOnly Property Top() As Integer
            Get
                Return Me.Y
            End Get
        End Property

        ''' <summary>画像の下端を取得します。</summary>
        Public ReadOnly Property Bottom() As Integer
            Get
                Return Me.Y + Me.Height
            End Get
        End Property

        ''' <summary>画像が何ページ目の物かを設定または取得します</summary>
        Public Property Page() As Integer

#Region " コンストラクタ "

        ''' <summary>空の画像位置情報を生成する新しいインスタンスを初期化します。</summary>
        Public Sub New()
            ' Every constructor ends in the five-argument one, so Column, Row, Width, Height and
            ' Page stay 0 until set separately.
            Me.New(0, 0, 0, 0, 0)
        End Sub

        ''' <summary>座標を指定し画像位置情報を生成する新しいインスタンスを初期化します。</summary>
        Public Sub New(ByVal no As Integer, ByVal point As Point)
            Me.New(no, point.X, point.Y)
        End Sub

        ''' <summary>座標を指定し画像位置情報を生成する新しいインスタンスを初期化します。</summary>
        Public Sub New(ByVal no As Integer, ByVal x As Integer, ByVal y As Integer)
            Me.New(no, x, y, 0, 0)
        End Sub

        ''' <summary>座標及びオフセットを指定し画像位置情報を生成する新しいインスタンスを初期化します。</summary>
        Public Sub New(ByVal no As Integer, ByVal point As Point, ByVal offset As Point)
            Me.New(no, point.X, point.Y, offset.X, offset.Y)
        End Sub

        ''' <summary>座標及びオフセットを指定し画像位置情報を生成する新しいインスタンスを初期化します。</summary>
        Public Sub New(ByVal no As Integer, ByVal x As Integer, ByVal y As Integer, ByVal offsetX As Integer, ByVal offsetY As Integer)
            Me.No = no

            Me.X = x
            Me.Y = y

            Me.OffsetX = offsetX
            Me.OffsetY = offsetY
        End Sub

#End Region

#Region " 座標取得メソッド "

        ''' <summary>座標を返します。</summary>
        Public Function GetImagePoint() As Point
            ' Reads the auto-property backing fields directly, giving the same values as the Point
            ' property.
            Return New Point(Me._x, Me._y)
        End Function

        ''' <summary>オフセットを返します。</summary>
        Public Function GetOffsetPoint() As Point
            Return New Point(Me._offsetX, Me._offsetY)
        End Function

#End Region

#Region " IComparable の実装 "

        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' TypeOf on Nothing is False, so a Nothing argument gets ArgumentException here rather
            ' than ArgumentNullException.
            If Not TypeOf obj Is ImagePositionEntity Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(CType(obj, ImagePositionEntity))
        End Function

        Public Function CompareTo(ByVal other As ImagePositionEntity) As Integer Implements IComparable(Of ImagePositionEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Orders by row first and column second, e.g. row 1 column 5 sorts before row 2 column
            ' 0. Page, No and coordinates are ignored, so a result of 0 does not imply Equals.
            Dim result As Integer
            result = Me.Row.CompareTo(other.Row)

            If result <> 0 Then
                Return result
            End If

            result = Me.Column.CompareTo(other.Column)

            Return result
        End Function

#End Region

#Region " IEquatable の実装 "

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is ImagePositionEntity Then
                Return False
            End If

            Return Me.Equals(CType(obj, ImagePositionEntity))
        End Function

        Public Overloads Function Equals(ByVal other As ImagePositionEntity) As Boolean Implements IEquatable(Of ImagePositionEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' The non-short-circuit And evaluates every comparison; Width and Height take no part
            ' in equality.
            Return Me.No.Equals(other.No) And Me.X.Equals(other.X) And Me.Y.Equals(other.Y) _
                   And Me.OffsetX.Equals(other.OffsetX) And Me.OffsetY.Equals(other.OffsetY) _
                   And Me.Column.Equals(other.Column) And Me.Row.Equals(other.Row) And Me.Page.Equals(other.Page)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Combines the same eight values that Equals compares, so equal entities hash alike;
            ' all are settable, so changing one after an entity enters a hashed collection changes
            ' its hash.
            Return Me.No.GetHashCode Xor Me.X.GetHashCode Xor Me.Y.GetHashCode _
                            Xor Me.OffsetX.GetHashCode Xor Me.OffsetY.GetHashCode _
                            Xor Me.Column.GetHashCode Xor Me.Row.GetHashCode Xor Me.Page.GetHashCode
        End Function

        Public Overloads Shared Operator =( _
           ByVal x As ImagePositionEntity, _
           ByVal y As ImagePositionEntity) As Boolean

            ' Nothing is handled on the left here, and a Nothing on the right reaches Equals,
            ' which returns False.
            If x Is Nothing Then
                Return y Is Nothing
            Else
                Return x.Equals(y)
            End If
        End Operator

        Public Overloads Shared Operator <>( _
           ByVal x As ImagePositionEntity, _
           ByVal y As ImagePositionEntity) As Boolean

            Return Not (x = y)
        End Operator

#End Region

    End Class
End Namespace
