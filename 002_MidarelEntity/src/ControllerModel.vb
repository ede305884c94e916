Imports VALRIVIA.Framework

''' <summary>
''' コントローラ (集中コントローラ、タイマー等) のモデルです。No は ControllerType の値です。
''' </summary>
Public Class ControllerModel
    Inherits AbstractEntity

    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property ModelName As String = String.Empty
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

End Class
