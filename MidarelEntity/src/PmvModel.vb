Imports VALRIVIA.Framework

''' <summary>
''' PMV (膨張弁キット) のモデルです。CapacityRank は "40,50" のようなカンマ区切りの能力ランクです。
''' </summary>
Public Class PmvModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of PmvModel)

    ''' <summary>
    ''' Master record for one PMV model, sortable by No. CapacityRank is kept as a single string and
    ''' is not split here. Nothing sorts first, and any non-PmvModel object passed to the Object
    ''' overload is treated as Nothing, returning 1.
    ''' </summary>
    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property UnitType As Integer
    Public Property CapacityRank As String = String.Empty
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

    Public Function CompareTo(ByVal other As PmvModel) As Integer Implements IComparable(Of PmvModel).CompareTo
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.CompareTo(TryCast(obj, PmvModel))
    End Function

End Class
