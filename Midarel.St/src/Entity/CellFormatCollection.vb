' Holds the cell formats of a sheet as a typed collection and answers lookups over it. Filtering
' by group builds a new collection that holds the same entity references. Lookup by ID returns the
' first match. The ICloneable path copies each entity through its own Clone call instead of
' reusing the references.
Imports VALRIVIA.Framework.Collections
Imports System.Collections
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace Entity

  Public Class CellFormatCollection : Inherits GenericCollection(Of CellFormatEntity) : Implements ICloneable

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(collection As IEnumerable(Of CellFormatEntity))
      MyBase.New(collection)
    End Sub

    ''' <summary>
    ''' 指定グループのコレクション取得
    ''' </summary>
    Public Function GetCollection(group As String) As CellFormatCollection
      ' Items are added by reference, so changing a returned entity changes the one held here. A
      ' group with no members gives an empty collection, not Nothing.
      Dim items As New CellFormatCollection()
      For Each item As CellFormatEntity In Me
        If item.Group = group Then
          items.Add(item)
        End If
      Next
      Return items
    End Function

    ''' <summary>
    ''' 指定IDのエンティティ取得
    ''' </summary>
    Public Function GetEntity(id As String) As CellFormatEntity
      For Each item As CellFormatEntity In Me
        ' String.Equals treats two Nothing values as equal, so a Nothing id matches an entity
        ' whose ID is Nothing. When IDs repeat, the earliest entity in collection order is
        ' returned.
        If String.Equals(item.ID, id) Then
          Return item
        End If
      Next
      Return Nothing
    End Function

    ''' <summary>
    ''' コレクション全体に含まれるすべての要素を、新しいコレクションにコピーして返します。
    ''' </summary>
    Public Overloads Function Clone() As CellFormatCollection
      Return DirectCast(CloneableClone(), CellFormatCollection)
    End Function

    ''' <summary>
    ''' コレクション全体に含まれるすべての要素を、新しいコレクションにコピーして返します。
    ''' </summary>
    Private Function Clone1() As Object Implements ICloneable.Clone
      Dim copies As New CellFormatCollection()
      For Each item As CellFormatEntity In Me
        copies.Add(DirectCast(item.Clone(), CellFormatEntity))
      Next
      Return copies
    End Function

  End Class

End Namespace
