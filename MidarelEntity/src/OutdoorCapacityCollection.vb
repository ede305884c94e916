Imports VALRIVIA.Framework.Collections

''' <summary>
''' 室外機の機種のコレクションです。
''' </summary>
Public Class OutdoorCapacityCollection
    Inherits GenericCollection(Of OutdoorCapacity)

    ''' <summary>
    ''' Typed collection of outdoor capacity records, built empty or filled from an existing
    ''' sequence.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal collection As IEnumerable(Of OutdoorCapacity))
        MyBase.New(collection)
    End Sub

End Class
