Imports VALRIVIA.Framework.Collections

''' <summary>
''' BMS システムごとの接続条件の一覧です。
''' </summary>
Public Class BmsCollection
    Inherits GenericCollection(Of BmsEntity)

    ''' <summary>システム種別の接続条件を返します。なければ Nothing。</summary>
    Public Function GetEntity(ByVal systemType As SystemTypes) As BmsEntity
        Return Me.Find(Function(entity) entity.SystemType = systemType)
    End Function

End Class
