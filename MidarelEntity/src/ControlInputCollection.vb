' Holds ControlInputEntity items in the generic base collection, finds a stored item by
' comparison, and copies the whole collection. GetEntity returns the stored match, or Nothing when
' the index is negative. Clone and the ICloneable path both go through CloneableClone, which fills
' a new collection with each entity's Clone result in enumeration order.
Imports VALRIVIA.Framework.Collections

#Region "ControlInputCollection 控制输入集合类"
Public Class ControlInputCollection : Inherits GenericCollection(Of ControlInputEntity)
    Implements ICloneable

    Public Function GetEntity(target As ControlInputEntity) As ControlInputEntity
        Dim index As Integer = BinarySearch(target)
        Return If(index > -1, MyBase.Item(index), Nothing)
    End Function

#Region "ICloneable Members"

    Public Shadows Function Clone() As ControlInputCollection
        Return DirectCast(CloneableClone(), ControlInputCollection)
    End Function

    Protected Function CloneableClone() As Object
        Dim newCln As New ControlInputCollection
        For Each ent As ControlInputEntity In Me
            newCln.Add(ent.Clone)
        Next
        Return newCln
    End Function

    Private Function Clone1() As Object Implements ICloneable.Clone
        Return CloneableClone()
    End Function

#End Region
End Class
#End Region
