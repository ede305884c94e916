' Keeps IOKitInterface items and copies them: the ICloneable path fills a new collection with each
' item's Clone, which IOKitInterface builds through its own CloneableClone.
Imports VALRIVIA.Framework.Collections

''' <summary>
''' IOKitのコレクション
''' </summary>
''' <remarks></remarks>
Public Class IOKitCollection
    Inherits GenericCollection(Of IOKitInterface)
    Implements ICloneable

#Region " ICloneable インターフェイスの実装 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As IOKitCollection
        ' Reaches the inherited CloneableClone, not ICloneable_Clone below.
        Return DirectCast(Me.CloneableClone, IOKitCollection)
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Dim kits As New IOKitCollection

        For Each ioKit As IOKitInterface In Me
            kits.Add(ioKit.Clone)
        Next

        Return kits
    End Function
#End Region

End Class
