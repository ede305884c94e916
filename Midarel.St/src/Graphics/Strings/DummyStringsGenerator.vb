' Supplies a generator for dummy units that produces no text: whatever mode is requested, it
' yields an empty StringAppearanceCollection.
Namespace Graphics.Strings
    ''' <summary>
    ''' 図面用説明文字列
    ''' </summary>
    Public Class DummyStringsGenerator

        Inherits AbstractStringsGenerator

        Public Sub New(viewOption As Midarel.Entity.ViewOptionEntity, outputOption As Midarel.Entity.OutputOptionEntity, specifyOption As Midarel.Entity.SpecifyOptionEntity, unit As Midarel.St.Entity.IUnit, drawItem As DrawItemEntity)
            MyBase.New(viewOption, outputOption, specifyOption, unit, drawItem)
        End Sub

        ''' <summary>
        ''' Unlike the other generators, an unknown mode raises no ArgumentException here, because
        ''' mode is ignored.
        ''' </summary>
        Public Overrides Function Generate(mode As String) As System.Collections.Generic.IEnumerable(Of StringAppearance)
            Return New StringAppearanceCollection
        End Function
    End Class

End Namespace
