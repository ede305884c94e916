' Holds an ordered list of PointF values on top of GenericCollection. It adds a shortcut that
' appends a point from raw coordinates and a bulk translation that shifts every stored point by
' the same amount.
Imports VALRIVIA.Framework.Collections

Namespace Graphics
    ''' <summary>
    ''' PointFのコレクション
    ''' </summary>
    Public Class PointFCollection

        Inherits GenericCollection(Of PointF)

#Region " Constructor "

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="collection">読み込み対象のコレクション</param>
        Public Sub New(collection As System.Collections.Generic.IEnumerable(Of PointF))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' 座標の追加
        ''' </summary>
        ''' <param name="x">X座標</param>
        ''' <param name="y">Y座標</param>
        Public Overloads Sub Add(ByVal x As Single, ByVal y As Single)

            Me.Add(New PointF(x, y))

        End Sub

        ''' <summary>
        ''' オフセット
        ''' </summary>
        ''' <param name="x">X座標</param>
        ''' <param name="y">Y座標</param>
        Public Overloads Sub Offset(ByVal x As Single, ByVal y As Single)

            ' PointF is a structure, so the indexed value is a copy and each shifted point has to
            ' be written back by index. For example, (1, 2) offset by (3, -1) becomes (4, 1). An
            ' empty collection never enters the loop.
            For i As Integer = 0 To Me.Count - 1
                Dim pt As PointF = Me.Item(i)
                Dim npt As New PointF(pt.X + x, pt.Y + y)
                Me.Item(i) = npt
            Next

        End Sub

        Private Sub Clear()
        End Sub
#End Region

    End Class
End Namespace
