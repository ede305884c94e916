Imports VALRIVIA.Framework

''' <summary>
''' 設定 (表示・指定・出力・図枠・設計条件) の一式です。プロジェクト共通設定と各物件の設定に使われます。
''' </summary>
Public Class OptionEntity
    Inherits AbstractEntity

    ''' <summary>設定名 (設計条件の名前)</summary>
    Public Property Name As String = String.Empty
    ''' <summary>設定を識別する GUID</summary>
    Public Property Guid As String = String.Empty
    ''' <summary>
    ''' Groups the five option blocks of one option set under a Name and Guid, and copies them as a
    ''' whole. Clone starts from ShallowClone and then gives the copy each block's own Clone result
    ''' in place of the references ShallowClone carried over.
    ''' </summary>
    Public Property View As New ViewOptionEntity
    Public Property Specify As New SpecifyOptionEntity
    Public Property Output As New OutputOptionEntity
    Public Property Frame As New FrameOptionEntity
    Public Property Condition As New ConditionEntity

    ''' <summary>各設定も複製した新しいインスタンスを返します。</summary>
    Public Shadows Function Clone() As OptionEntity
        Dim result As OptionEntity = DirectCast(Me.ShallowClone(), OptionEntity)
        result.View = Me.View.Clone()
        ' SpecifyOptionEntity declares no Clone of its own, so the result of the inherited Clone
        ' is cast back to the concrete type.
        result.Specify = DirectCast(Me.Specify.Clone(), SpecifyOptionEntity)
        result.Output = Me.Output.Clone()
        result.Frame = DirectCast(Me.Frame.Clone(), FrameOptionEntity)
        result.Condition = Me.Condition.Clone()
        Return result
    End Function

End Class
