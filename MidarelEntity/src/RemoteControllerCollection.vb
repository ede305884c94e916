Imports VALRIVIA.Framework.Collections

''' <summary>
''' リモコンのコレクションです。
''' </summary>
Public Class RemoteControllerCollection
    Inherits GenericCollection(Of RemoteController)
End Class
