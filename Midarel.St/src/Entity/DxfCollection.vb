' Holds DXF definition entries and finds them by section and name. An entry whose Section or Name
' is "*" matches any requested value.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity

    Public Class DxfCollection : Inherits GenericCollection(Of DxfEntity)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' 指定区分のコレクション取得
        ''' </summary>
        ''' <param name="section"></param>
        ''' <remarks></remarks>
        Public Function GetCollection(section As String) As DxfCollection
            Dim items As New DxfCollection()
            For Each item As DxfEntity In Me
                ' Results keep collection order and share the entity references. Entries with a
                ' wildcard section join every requested section.
                If String.Equals("*", item.Section) OrElse String.Equals(section, item.Section) Then
                    items.Add(item)
                End If
            Next
            Return items
        End Function

        ''' <summary>
        ''' 指定区分・名前のエンティティ取得
        ''' </summary>
        Public Function GetEntity(section As String, name As String) As DxfEntity
            ' Returns the first entry in collection order that matches both keys, so an earlier
            ' wildcard entry hides a later exact one. Returns Nothing when no entry matches.
            For Each item As DxfEntity In Me
                If (String.Equals("*", item.Section) OrElse String.Equals(section, item.Section)) _
                AndAlso (String.Equals("*", item.Name) OrElse String.Equals(name, item.Name)) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
