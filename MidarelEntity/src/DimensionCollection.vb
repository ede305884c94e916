' Keeps DimensionEntity items. Its ICloneable path builds a new collection and adds each entity's
' Clone result, which DimensionEntity produces with ShallowClone.
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 管径サイズのコレクションです。
''' </summary>
''' <remarks></remarks>
Public Class DimensionCollection
    Inherits GenericCollection(Of DimensionEntity)
    Implements ICloneable

#Region " ICloneable インターフェイスの実装"
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As DimensionCollection
        ' Goes through the inherited CloneableClone, not through ICloneable_Clone below.
        Return DirectCast(Me.CloneableClone, DimensionCollection)
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Dim clone As New DimensionCollection

        For Each entity As DimensionEntity In Me
            clone.Add(entity.Clone)
        Next

        Return clone
    End Function
#End Region

End Class
