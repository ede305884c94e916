' Holds six collections for one drawing set: a DocumentDrawingCollection and five DesignCollection
' lists, for wiring, network, blueprint, system and list entries. The constructor creates each
' collection once, and read-only properties expose them, so callers and XML serialization add to
' and remove from the same instances rather than replacing them. The lookup functions scan one of
' the five design lists and keep entries whose ID matches exactly, and also whose Layer matches
' where a layer overload exists. They return the matches in a new collection ordered by
' DesignCollection.Sort, which is optional for blueprints.
Imports VALRIVIA.Framework

Namespace Entity
    Public Class DrawingEntity
        Inherits AbstractEntity

#Region " 成员变量声明 "

        ''' <summary>
        ''' Each field is assigned once in the constructor and never reassigned, so the properties
        ''' below return the same non-null instance for the life of the object.
        ''' </summary>
        Private _documents As DocumentDrawingCollection
        Private _wiringCollection As DesignCollection
        Private _networkCollection As DesignCollection
        Private _blueprintCollection As DesignCollection
        Private _systemCollection As DesignCollection
        Private _listCollection As DesignCollection

#End Region

        ''' <summary>
        ''' 获取拓扑图集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("Document", GetType(DocumentDrawingEntity))> _
        Public ReadOnly Property Documents() As DocumentDrawingCollection
            Get
                Return _documents
            End Get
        End Property

        ''' <summary>
        ''' 获取接线图集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("Wiring", GetType(DesignEntity))> _
        Public ReadOnly Property WiringCollection() As DesignCollection
            Get
                Return _wiringCollection
            End Get
        End Property

        ''' <summary>
        ''' 获取网络图集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("Network", GetType(DesignEntity))> _
        Public ReadOnly Property NetworkCollection() As DesignCollection
            Get
                Return _networkCollection
            End Get
        End Property

        ''' <summary>
        ''' 获取位图集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("Blueprint", GetType(DesignEntity))> _
        Public ReadOnly Property BlueprintCollection() As DesignCollection
            Get
                Return _blueprintCollection
            End Get
        End Property

        ''' <summary>
        ''' 获取系统图集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("System", GetType(DesignEntity))> _
        Public ReadOnly Property SystemCollection() As DesignCollection
            Get
                Return _systemCollection
            End Get
        End Property

        ''' <summary>
        ''' 获取列表集合
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <System.Xml.Serialization.XmlArrayItem("List", GetType(DesignEntity))> _
        Public ReadOnly Property ListCollection() As DesignCollection
            Get
                Return _listCollection
            End Get
        End Property

        ''' <summary>
        ''' 构造函数
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' The collections must exist before XML deserialization fills them: the properties are
            ' read-only, so XmlSerializer can only add items to the instance the getter returns,
            ' writing each item as a Document, Wiring, Network, Blueprint, System or List element
            ' according to its XmlArrayItem attribute.
            _documents = New DocumentDrawingCollection
            _wiringCollection = New DesignCollection
            _networkCollection = New DesignCollection
            _blueprintCollection = New DesignCollection
            _systemCollection = New DesignCollection
            _listCollection = New DesignCollection
        End Sub

        ''' <summary>
        ''' 获取指定接线图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <returns>接线图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetWiringCollection(ByVal id As String) As DesignCollection
            ' Passes -1 as the layer, which the two-argument overload treats as any layer, so this
            ' returns every wiring entry with a matching ID.
            Return GetWiringCollection(id, -1)
        End Function

        ''' <summary>
        ''' 获取指定接线图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <param name="layer">层类别</param>
        ''' <returns>接线图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetWiringCollection(ByVal id As String, ByVal layer As Integer) As DesignCollection
            ' A new collection is built on every call, so adding to or removing from the result
            ' leaves _wiringCollection unchanged; an empty collection, not Nothing, comes back
            ' when nothing matches.
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _wiringCollection
                ' The shared String.Equals compares exactly and case-sensitively; a Nothing id
                ' matches only entries whose ID is also Nothing.
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                ' -1 turns the layer test off, and any other value must equal item.Layer. Take
                ' entries (ID "A", Layer 1), (ID "A", Layer 2) and (ID "B", Layer 1): a call with
                ' "A" and 2 keeps only the second, while "A" and -1 keeps the first two.
                If layer <> -1 AndAlso item.Layer <> layer Then
                    Continue For
                End If

                entities.Add(item)
            Next

            ' Sorting runs after filtering, so only the matching entries are ordered, using
            ' DesignCollection.Sort.
            entities.Sort()
            Return entities
        End Function

        ''' <summary>
        ''' 获取指定网络图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <returns>网络图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetNetworkCollection(ByVal id As String) As DesignCollection
            ' Network entries have no layer overload; every entry whose ID equals id is returned,
            ' sorted.
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _networkCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                entities.Add(item)
            Next

            entities.Sort()
            Return entities
        End Function

        ''' <summary>
        ''' 获取指定位图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <returns>位图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetBlueprintCollection(ByVal id As String, Optional ByVal sortEnabled As Boolean = True) As DesignCollection
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _blueprintCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                entities.Add(item)
            Next

            ' sortEnabled defaults to True; passing False returns the matches in the order they
            ' appear in _blueprintCollection.
            If sortEnabled Then
                entities.Sort()
            End If

            Return entities
        End Function

        ''' <summary>
        ''' 获取指定位图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <param name="layer">层类别</param>
        ''' <returns>位图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetBlueprintCollection(ByVal id As String, ByVal layer As Integer, Optional ByVal sortEnabled As Boolean = True) As DesignCollection
            ' Because layer is an Integer and sortEnabled a Boolean, GetBlueprintCollection(id, 2)
            ' binds here and filters by layer 2, while GetBlueprintCollection(id, False) binds to
            ' the ID-only overload.
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _blueprintCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                ' Same layer rule as the wiring lookup: -1 keeps every layer.
                If layer <> -1 AndAlso item.Layer <> layer Then
                    Continue For
                End If

                entities.Add(item)
            Next

            If sortEnabled Then
                entities.Sort()
            End If

            Return entities
        End Function

        ''' <summary>
        ''' 获取指定系统图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <returns>系统图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetSystemCollection(ByVal id As String) As DesignCollection
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _systemCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                entities.Add(item)
            Next

            entities.Sort()
            Return entities
        End Function

        ''' <summary>
        ''' 获取指定系统图集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <param name="layer">层类别</param>
        ''' <returns>系统图实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetSystemCollection(ByVal id As String, ByVal layer As Integer) As DesignCollection
            ' Layer filtering mirrors GetWiringCollection(id, layer); the one-argument
            ' GetSystemCollection gives the same result as calling this with -1.
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _systemCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                If layer <> -1 AndAlso item.Layer <> layer Then
                    Continue For
                End If

                entities.Add(item)
            Next

            entities.Sort()
            Return entities
        End Function

        ''' <summary>
        ''' 获取指定列表集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <returns>列表实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetListCollection(ByVal id As String) As DesignCollection
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _listCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                entities.Add(item)
            Next

            entities.Sort()
            Return entities
        End Function

        ''' <summary>
        ''' 获取指定列表集合
        ''' </summary>
        ''' <param name="id">唯一标识</param>
        ''' <param name="layer">层类别</param>
        ''' <returns>列表实体集合</returns>
        ''' <remarks></remarks>
        Public Function GetListCollection(ByVal id As String, ByVal layer As Integer) As DesignCollection
            ' List lookups follow the same pattern: an exact ID match, an optional layer match
            ' with -1 meaning any layer, then a sort of the new result.
            Dim entities As New DesignCollection

            For Each item As DesignEntity In _listCollection
                If Not String.Equals(item.ID, id) Then
                    Continue For
                End If

                If layer <> -1 AndAlso item.Layer <> layer Then
                    Continue For
                End If

                entities.Add(item)
            Next

            entities.Sort()
            Return entities
        End Function

    End Class
End Namespace
