Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' 室内機に組み合わせる加湿器です。CapacityRank は接続できる能力ランクの一覧です。
''' </summary>
Public Class HumidifierEntity
    Inherits AbstractEntity

    Public Property No As Integer
    Public Property Name As String = String.Empty
    ''' <summary>
    ''' XmlSerializer writes each rank string as a Rank element inside the CapacityRank array; the
    ''' list starts out empty.
    ''' </summary>
    <XmlArrayItem("Rank")> _
    Public Property CapacityRank As New List(Of String)

End Class
