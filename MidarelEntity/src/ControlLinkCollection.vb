' Holds ControlLinkEntity items, finds a stored match by comparison, and copies the collection.
' GetEntity returns the stored item, not the target passed in, or Nothing for a negative index.
' CloneableClone adds each entity's Clone result, and that Clone builds a new entity, so the copy
' holds no entity objects of the source.
Imports VALRIVIA.Framework.Collections

#Region "ControlLinkCollection 控制联动集合类"
Public Class ControlLinkCollection : Inherits GenericCollection(Of ControlLinkEntity)
    Implements ICloneable

    Public Function GetEntity(target As ControlLinkEntity) As ControlLinkEntity
        Dim index As Integer = BinarySearch(target)
        Return If(index > -1, MyBase.Item(index), Nothing)
    End Function

#Region "ICloneable Members"

    Public Shadows Function Clone() As ControlLinkCollection
        Return DirectCast(CloneableClone(), ControlLinkCollection)
    End Function

    Protected Function CloneableClone() As Object
        Dim newCln As New ControlLinkCollection
        For Each ent As ControlLinkEntity In Me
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
