' Maps each ModelTypes value to yes/no flags deciding whether auto selection, fan-speed editing,
' cooling or sensible capacity, and connection regardless of refrigerant apply. Each method lists
' its exceptions and returns True for every other model type.
Imports Midarel.Entity

Public Module ModelTypeExtensions

    ' 自動選定の使用が許可されるかどうかを返す
    <System.Runtime.CompilerServices.Extension()> _
    Public Function AllowAutoSelection(ByVal type As ModelTypes) As Boolean

        Select Case type
            Case ModelTypes.Batch_Fan, _
                ModelTypes.ERV, _
                ModelTypes.ERV_PLUS
                Return False
            Case Else
                Return True
        End Select

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function AllowEditFanSpeed(ByVal type As ModelTypes) As Boolean

        ' False only for Batch_Fan and FreshAir.
        Return type <> ModelTypes.Batch_Fan AndAlso _
                type <> ModelTypes.FreshAir

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function RequireCoolingCapacity(ByVal type As ModelTypes) As Boolean

        Return type <> ModelTypes.ERV_PLUS

    End Function

    <System.Runtime.CompilerServices.Extension()> _
    Public Function RequireSensibleCapacity(ByVal type As ModelTypes) As Boolean

        ' The first five Case branches are empty; VB does not fall through, so a match leaves the
        ' Select and reaches Return False, while every other type returns True.
        Select Case type
            Case ModelTypes.Batch_Fan
            Case ModelTypes.ERV
            Case ModelTypes.ERV_PLUS
            Case ModelTypes.DX_Kit
            Case ModelTypes.CHUByKitPlan
            Case Else
                Return True
        End Select
        Return False

    End Function

    ' 冷媒が同一かどうかに関係なく接続できるかどうかを返す
    <System.Runtime.CompilerServices.Extension()> _
    Public Function ConnectableSameRefrigerant(ByVal type As ModelTypes) As Boolean

        Select Case type
            Case ModelTypes.Batch_Fan, _
                ModelTypes.ERV, _
                ModelTypes.ERV_PLUS, _
                ModelTypes.CHUByKitPlan
                Return False
            Case Else
                Return True
        End Select

    End Function

End Module
