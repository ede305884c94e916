''' <summary>
''' デマンドエンティティのコレクションです。
''' </summary>
Public Class DemandCollection
    Implements ICloneable

#Region " フィールド "
    ''' <summary>デマンドのコレクション</summary>
    Private _demands As New List(Of DemandEntity)

#End Region

#Region " プロパティ "
    ''' <summary>
    ''' デマンドのコレクションを取得または設定します。
    ''' </summary>
    Public Property Demands() As List(Of DemandEntity)
        Get
            ' Returns the live list, so items added through it belong to this collection.
            Return Me._demands
        End Get
        Set(ByVal value As List(Of DemandEntity))
            ' If this is set to Nothing, CloneableClone fails when it loops over the list.
            Me._demands = value
        End Set
    End Property

#End Region

#Region " ICloneable インターフェイスの実装"

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DemandCollection
        Return DirectCast(Me.CloneableClone, DemandCollection)
    End Function

    ''' <summary>
    ''' The new instance already owns an empty list from the field initializer. Each DemandEntity is
    ''' added as its own clone, so editing the copy's entities leaves the originals unchanged.
    ''' </summary>
    Protected Function CloneableClone() As Object
        Dim clone As New DemandCollection

        With clone
            For Each demand As DemandEntity In Me._demands
                .Demands.Add(demand.Clone)
            Next
        End With

        Return clone
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone
    End Function

#End Region

End Class
