' Clones an ElTabelle grid editor, preferring a non-public instance Clone method on its runtime
' type.
Imports System.Runtime.CompilerServices
Imports GrapeCity.Win.ElTabelle.Editors

Namespace Extensions.ElTabelle.Editors

    <Extension()>
    Public Module GridEditorExtensions

        <Extension()>
        Public Function DeepClone(ByVal editor As GrapeCity.Win.ElTabelle.Editors.GridEditor) As GrapeCity.Win.ElTabelle.Editors.GridEditor
            ' Falls back to the public Clone when no such non-public method is found.
            Dim method = editor.GetType.GetMethod("Clone", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            If method Is Nothing Then
                Return editor.Clone()
            Else
                Return method.Invoke(editor, Nothing)
            End If
        End Function

    End Module

End Namespace
