Imports VALRIVIA.Framework.Collections

''' <summary>
''' 名前付きの設定 (設計条件) の一覧です。
''' </summary>
Public Class OptionCollection
    Inherits GenericCollection(Of OptionEntity)
End Class
