' Implements the view state memento factory contract with a CreateState that produces no memento
' at all.
Namespace Memento

    '/*************************************************************************************************************
    '* クラス名         ：  再計算用ViewState履歴（Memento）生成クラス   
    '**************************************************************************************************************
    Public Class CalculateViewStateRestoreMementoFactory : Implements IViewStateRestoreMementoFactory(Of AirconViewStateMemento, ViewState)

        '/*************************************************************************************************************
        'return Memento
        '* 機能説明         ：再計算は、ViewStateを復元（Undo, Redoなど）しないため、Nothingを返す
        '****************************************************************************************************************
        Function CreateState(ByVal viewState As ViewState, ByVal ParamArray otherReferences() As Object) As AirconViewStateMemento Implements IViewStateRestoreMementoFactory(Of AirconViewStateMemento, ViewState).CreateState
            ' Both the view state and any extra references passed in are ignored, so every call
            ' gives the same result.
            Return Nothing
        End Function
    End Class
End Namespace
