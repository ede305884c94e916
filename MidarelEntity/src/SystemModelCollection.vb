Imports VALRIVIA.Framework.Collections

''' <summary>
''' 集中管理システム機器のコレクションです。
''' </summary>
Public Class SystemModelCollection
    Inherits GenericCollection(Of SystemModel)
End Class
