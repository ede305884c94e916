Imports VALRIVIA.Framework

''' <summary>
''' コントローラ (集中コントローラ、タイマー等) のモデルです。No は ControllerType の値、Name は型式
''' (価格表、集計、図面に出る名前) です。
''' </summary>
Public Class ControllerModel
    Inherits AbstractEntity

    Public Property No As Integer
    Public Property Name As String = String.Empty
    Public Property Image As String = String.Empty
    Public Property Metafile As String = String.Empty

End Class
