Imports VALRIVIA.Framework.Collections

''' <summary>
''' ゾーンを構成する要素のコレクションです。
''' </summary>
Public Class ZoneComponentCollection
    Inherits GenericCollection(Of ZoneComponent)

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As ZoneComponentCollection
        ' DirectCast throws InvalidCastException unless CloneableClone returns a
        ' ZoneComponentCollection; ZoneEntity.Clone copies its whole tree through this call.
        Return DirectCast(Me.CloneableClone(), ZoneComponentCollection)
    End Function

End Class
