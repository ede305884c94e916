' List of selection appendix entries that adds only constructors: one empty, one with an initial
' capacity and one copying a sequence.
Imports Midarel.Common.Entity

Namespace Entity

    Public Class SelectionAppendixCollection
        Inherits List(Of SelectionAppendix)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of SelectionAppendix))
            MyBase.New(collection)
        End Sub

    End Class



End Namespace
