Imports VALRIVIA.Framework

''' <summary>
''' FS ユニット (冷暖切替ユニット) のモデルです。
''' </summary>
Public Class FSModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of FSModel)

    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property UnitType As Integer
    ''' <summary>分岐数</summary>
    Public Property Branch As Integer
    ''' <summary>長配管用かどうか</summary>
    Public Property HasLongPipe As Boolean
    ''' <summary>接続できる室内機の台数</summary>
    Public Property MaxConnect As Integer
    Public Property MinHorsePower As Double
    Public Property MaxHorsePower As Double
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

    ''' <summary>
    ''' Orders models by No alone, so two models with the same No compare as equal whatever their
    ''' other fields hold; a Nothing argument returns 1, which places Nothing ahead of every model
    ''' in an ascending sort.
    ''' </summary>
    Public Function CompareTo(ByVal other As FSModel) As Integer Implements IComparable(Of FSModel).CompareTo
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' TryCast turns Nothing and any object that is not an FSModel into Nothing, so such input
        ' yields 1 instead of an exception.
        Return Me.CompareTo(TryCast(obj, FSModel))
    End Function

End Class
