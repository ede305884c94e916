' Holds the sheet layouts, lets callers find one by name and produces a copy in which every layout
' is itself cloned. XmlInclude registers SheetLayoutEntity for XML serialization of the
' collection.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections

Namespace Entity

    ''' <summary>
    ''' シートレイアウトコレクション
    ''' </summary>
    <XmlInclude(GetType(SheetLayoutEntity))> _
    Public Class SheetLayoutCollection
        Inherits GenericCollection(Of SheetLayoutEntity)
        Implements ICloneable


        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="capacity">コレクションの初期サイズ</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="collection">追加するオブジェクト</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal collection As System.Collections.Generic.IEnumerable(Of SheetLayoutEntity))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' シートレイアウトの取得
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEntity(ByVal name As String) As SheetLayoutEntity
            ' Linear scan returning the first layout whose Name equals the argument under VB
            ' string =, which also treats Nothing and "" as equal; with duplicate names only the
            ' earliest is found, and Nothing is returned when none match.
            For Each result As SheetLayoutEntity In Me
                If result.Name = name Then
                    Return result
                End If
            Next

            Return Nothing
        End Function

#Region "ICloneable"

        ''' <summary>
        ''' 複製処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Clone() As SheetLayoutCollection
            Return DirectCast(CloneableClone(), SheetLayoutCollection)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            ' Builds a fresh collection and adds each layout's Clone, so changing a copied layout
            ' does not touch the source; the source capacity is not carried over.
            Dim instance As New SheetLayoutCollection()
            For Each item As SheetLayoutEntity In Me
                instance.Add(item.Clone())
            Next

            Return instance
        End Function

#End Region
    End Class
End Namespace
