Imports System.Xml.Serialization
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 室内機モデル (型式ごと) です。No は型式 (ModelTypes) を表します。
''' </summary>
Public Class IndoorModel
    Inherits AbstractEntity
    Implements IComparable, IComparable(Of IndoorModel)

    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property ShortName As String = String.Empty
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty
    ''' <summary>ダクト形 (風量指定あり) かどうか</summary>
    Public Property IsDuctType As Boolean
    Public Property IsConnectableHeater As Boolean
    Public Property IsConnectablePmv As Boolean
    ''' <summary>
    ''' Capacity, Remote and Humidifiers start as new collections, so a freshly created model can be
    ''' enumerated without a Nothing check.
    ''' </summary>
    Public Property Capacity As New IndoorCapacityCollection
    Public Property Remote As New RemoteControllerCollection
    ''' <summary>
    ''' XmlSerializer writes each humidifier as a Humidifier element inside the Humidifiers array.
    ''' </summary>
    <XmlArrayItem("Humidifier")> _
    Public Property Humidifiers As New GenericCollection(Of HumidifierEntity)

    Public Function CompareTo(ByVal other As IndoorModel) As Integer Implements IComparable(Of IndoorModel).CompareTo
        ' Sorts by No alone; Nothing returns 1 and so sorts ahead of every model.
        If other Is Nothing Then Return 1
        Return Me.No.CompareTo(other.No)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' TryCast maps non-IndoorModel arguments to Nothing, so they return 1 instead of throwing.
        Return Me.CompareTo(TryCast(obj, IndoorModel))
    End Function

End Class
