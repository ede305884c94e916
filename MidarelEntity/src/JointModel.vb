Imports VALRIVIA.Framework

''' <summary>
''' 分岐継手・ヘッダ・T 字継手 (分岐数 0) のモデルです。
''' </summary>
Public Class JointModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of JointModel)

    ''' <summary>室外機組合せ用 T 字継手の分岐数</summary>
    Public Const TShapeBranch As Integer = 0

    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property UnitType As Integer
    ''' <summary>分岐数 (0:T 字, 2:Y 分岐, 4/8:ヘッダ)</summary>
    Public Property Branch As Integer
    ''' <summary>配管数 (2 または 3)</summary>
    Public Property Pipe As Integer
    Public Property MinHorsePower As Double
    Public Property MaxHorsePower As Double
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

    ''' <summary>馬力が [MinHorsePower, MaxHorsePower) に入るかどうか</summary>
    Public Function IsInRange(ByVal horsePower As Double) As Boolean
        ' A half-open range. With MinHorsePower 5.6 and MaxHorsePower 10, the values 5.6 and 9.9
        ' return True while 10 returns False, so two models sharing a bound never both match a
        ' value on it. A model whose Min equals its Max matches nothing.
        Return Me.MinHorsePower <= horsePower AndAlso horsePower < Me.MaxHorsePower
    End Function

    Public Function CompareTo(ByVal other As JointModel) As Integer Implements IComparable(Of JointModel).CompareTo
        ' Orders by No alone; Nothing returns 1 and sorts first.
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' TryCast maps Nothing and other types to Nothing, which gives 1 without an exception.
        Return Me.CompareTo(TryCast(obj, JointModel))
    End Function

End Class
