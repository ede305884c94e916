Imports VALRIVIA.Framework

''' <summary>
''' 室外機モデル (ユニット種別ごと) です。No はユニット種別を表します。
''' </summary>
Public Class OutdoorModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of OutdoorModel)

    ''' <summary>
    ''' Master record for one outdoor model and its capacity list, sortable by No. A Nothing
    ''' argument sorts before every instance, and the Object overload turns any other type into
    ''' Nothing, so it returns 1 instead of throwing.
    ''' </summary>
    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty
    Public Property Capacity As New OutdoorCapacityCollection

    Public Function CompareTo(ByVal other As OutdoorModel) As Integer Implements IComparable(Of OutdoorModel).CompareTo
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return Me.CompareTo(TryCast(obj, OutdoorModel))
    End Function

End Class
