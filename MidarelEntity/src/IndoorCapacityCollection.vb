Imports VALRIVIA.Framework.Collections

''' <summary>
''' 室内機の機種のコレクションです。
''' </summary>
Public Class IndoorCapacityCollection
    Inherits GenericCollection(Of IndoorCapacity)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal collection As IEnumerable(Of IndoorCapacity))
        ' Hands the sequence straight to the GenericCollection constructor, which decides how
        ' Nothing or repeated items are treated.
        MyBase.New(collection)
    End Sub

End Class
