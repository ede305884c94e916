' Keeps DummyEntity items keyed by No, finds or removes them by No or by their drawing
' outdoor-unit number, and issues new numbers from 100000 upward. GetNewUnitNo sorts a temporary
' copy, so the stored order is left as it is.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

''' <summary>
''' ダミーのコレクション
''' </summary>
''' <remarks></remarks>
Public Class DummyCollection
    Inherits GenericCollection(Of DummyEntity)
    Implements ICloneable

#Region " フィールド "
    Const StartNo As Integer = 100000
#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' インスタンスを初期化します。
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 指定した No の1件を取得します。
    ''' </summary>
    Public Function GetDummy(ByVal no As Integer) As DummyEntity
        For Each dm As DummyEntity In Me
            If dm.No = no Then Return dm
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' 新しい室外機番号を取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Function GetNewUnitNo() As Integer
        Dim unitNo As Integer = 0

        Dim collection As New DummyCollection
        ' The copy holds the same entity references; only its order is changed by Sort.
        collection.AddRange(Me.ToArray())

        ' Example: no items gives 100000, and Nos 100000, 100003 and 100001 give 100004. Existing
        ' Nos below 100000 are not raised to it, so a single No 5 gives 6.
        If collection.Count = 0 Then
            unitNo = StartNo
        Else
            collection.Sort()
            ' Relies on Sort using CompareTo, ascending by No, so the last item has the largest
            ' No.
            unitNo = collection.Item(collection.Count - 1).No + 1
        End If

        Return unitNo
    End Function

#End Region

#Region " 削除メソッド群"

    ''' <summary>
    ''' 指定された番号のダミーを削除します。
    ''' </summary>
    ''' <param name="no">削除したいダミーの室外機番号</param>
    Public Sub RemoveNo(ByVal no As Integer)
        For i As Integer = 0 To Me.Count - 1
            If Me.Item(i).No = no Then
                ' Only the first match is removed. Returning at once also keeps the fixed loop
                ' bound from indexing past the shortened list.
                Me.RemoveAt(i)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' 指定された室外機に属するダミーを削除します。
    ''' </summary>
    ''' <param name="outdoorNo">削除したいダミーの室外機番号</param>
    Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
        Dim c As Integer = 0
        For i As Integer = 0 To Me.Count - 1
            ' Matches DrawOutdoorUnitNo, not No. c counts removals, so i - c points at the item
            ' that was at position i.
            If Me.Item(i - c).DrawOutdoorUnitNo = outdoorNo Then
                Me.RemoveAt(i - c)
                c += 1
            End If
        Next

    End Sub

#End Region

#Region "ICloneable"

    ''' <summary>
    ''' オブジェクトの複製を作ります。
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Function Clone() As DummyCollection
        Return DirectCast(Me.CloneableClone(), DummyCollection)
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Dim clone As New DummyCollection

        For Each dummy As DummyEntity In Me
            clone.Add(dummy.Clone())
        Next

        Return clone

    End Function
#End Region

End Class
