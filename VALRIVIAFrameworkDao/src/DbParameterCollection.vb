' Exposes an IDataParameterCollection supplied by code in the same assembly as a DbParameter-typed
' collection. Every member forwards to the wrapped instance, and the wrapper keeps no state of its
' own. Each DbParameter overload converts its argument with CObj and calls the matching Object
' member, which then calls the wrapped collection. The untyped indexers are private interface
' implementations. The public default properties read through them and cast the result to
' DbParameter, so those properties are read-only.
Imports System.Data.Common

Public Class DbParameterCollection
    Implements IDataParameterCollection

#Region "Field Members"

    ''' <summary>
    ''' Set once by the constructor and never reassigned. It is not checked, so if it is Nothing,
    ''' each member fails with NullReferenceException.
    ''' </summary>
    Private _collection As IDataParameterCollection

#End Region

    ''' <summary>
    ''' Friend, so only code in this assembly can choose the collection being wrapped.
    ''' </summary>
    Friend Sub New(ByVal collection As IDataParameterCollection)
        _collection = collection
    End Sub

#Region "Properties"

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = _collection.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            IsSynchronized = _collection.IsSynchronized
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As System.Object Implements ICollection.SyncRoot
        Get
            SyncRoot = _collection.SyncRoot
        End Get
    End Property

    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            IsFixedSize = _collection.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            IsReadOnly = _collection.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Casting to IList selects the positional indexer rather than IDataParameterCollection's
    ''' name-keyed indexer used by the next property.
    ''' </summary>
    Private Property ListItem(ByVal index As Integer) As Object Implements IList.Item
        Get
            ListItem = CType(_collection, IList).Item(index)
        End Get
        Set(ByVal Value As Object)
            CType(_collection, IList).Item(index) = Value
        End Set
    End Property

    Private Property ParameterItem(ByVal parameterName As String) As Object Implements IDataParameterCollection.Item
        Get
            ParameterItem = _collection.Item(parameterName)
        End Get
        Set(ByVal Value As Object)
            _collection.Item(parameterName) = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws InvalidCastException when the stored entry is not a DbParameter; writes must go
    ''' through the IList interface.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As DbParameter
        Get
            Item = CType(ListItem(index), DbParameter)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal parameterName As String) As DbParameter
        Get
            Item = CType(ParameterItem(parameterName), DbParameter)
        End Get
    End Property

#End Region

#Region "Methods"

    Public Function Add(ByVal value As Object) As Integer Implements IList.Add
        Add = _collection.Add(value)
    End Function

    ''' <summary>
    ''' CObj makes the call bind to the Object overload; without it the call would bind back to this
    ''' overload and recurse.
    ''' </summary>
    Public Function Add(ByVal parameter As DbParameter) As Integer
        Add = Me.Add(CObj(parameter))
    End Function

    Public Sub Clear() Implements IList.Clear
        _collection.Clear()
    End Sub

    Public Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
        ' The IList cast keeps an Object argument on the equality-based Contains instead of the
        ' parameter-name overload below; IndexOf and RemoveAt use the same cast.
        Contains = CType(_collection, IList).Contains(value)
    End Function

    Public Function Contains(ByVal value As DbParameter) As Boolean
        Contains = Me.Contains(CObj(value))
    End Function

    ''' <summary>
    ''' Matches by parameter name, not by instance.
    ''' </summary>
    Public Function Contains(ByVal value As String) As Boolean Implements IDataParameterCollection.Contains
        Contains = _collection.Contains(value)
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        _collection.CopyTo(array, index)
    End Sub

    Public Sub CopyTo(ByVal array() As DbParameter, ByVal index As Integer)
        ' Widening to System.Array reaches the ICollection overload; without the CType the call
        ' would bind to this method again.
        CopyTo(CType(array, System.Array), index)
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = _collection.GetEnumerator()
    End Function

    Public Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        IndexOf = CType(_collection, IList).IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As DbParameter) As Integer
        IndexOf = Me.IndexOf(CObj(value))
    End Function

    Public Function IndexOf(ByVal parameterName As String) As Integer Implements IDataParameterCollection.IndexOf
        IndexOf = _collection.IndexOf(parameterName)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        _collection.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As DbParameter)
        Me.Insert(index, CObj(value))
    End Sub

    Public Sub Remove(ByVal value As Object) Implements IList.Remove
        _collection.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As DbParameter)
        Me.Remove(CObj(value))
    End Sub

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        CType(_collection, IList).RemoveAt(index)
    End Sub

    Public Sub RemoveAt(ByVal parameterName As String) Implements IDataParameterCollection.RemoveAt
        _collection.RemoveAt(parameterName)
    End Sub

#End Region

End Class
