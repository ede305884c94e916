''' <summary>
''' 建物区分 (SystemEntity.Building に入る文字列) を表します。プロジェクト一覧にはこの文字列がそのまま出ます。
''' </summary>
Public NotInheritable Class BuildingTypes

    Private Sub New()
    End Sub

    ''' <summary>新築</summary>
    Public Const NewConstruction As String = "New Construction"
    ''' <summary>既設 (更新)</summary>
    Public Const Replacement As String = "Replacement"
    ''' <summary>既設 (増設)</summary>
    Public Const Expansion As String = "Expansion"

End Class
