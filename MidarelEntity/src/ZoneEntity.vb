''' <summary>
''' ゾーンの設定です。室内機と下位のゾーンを子要素に持ちます。
''' </summary>
Public Class ZoneEntity
    Inherits ZoneComponent
    Implements ICloneable

    ''' <summary>ユニットNo開始値</summary>
    Const StartNo As Integer = 1

    ''' <summary>子要素</summary>
    Public Property Children() As ZoneComponentCollection = New ZoneComponentCollection

    ''' <summary>子要素を追加します。</summary>
    Public Sub Add(ByVal component As ZoneComponent)
        Me.Children.Add(component)
    End Sub

    ''' <summary>子要素を削除します。</summary>
    Public Function Remove(ByVal component As ZoneComponent) As Boolean
        Return Me.Children.Remove(component)
    End Function

    ''' <summary>
    ''' 室内機の一覧を新しいリストで返します。
    ''' </summary>
    ''' <param name="recursive">True の場合は下位のゾーンの室内機も含めます。</param>
    Public Function GetIndoorList(Optional ByVal recursive As Boolean = False) As List(Of IndoorSetting)
        ' A fresh list on each call, so adding to or removing from it leaves Children unchanged.
        ' Order is depth first: a sub-zone's units appear where that zone sits among the children.
        Dim result As New List(Of IndoorSetting)
        For Each component As ZoneComponent In Me.Children
            If TypeOf component Is IndoorSetting Then
                result.Add(DirectCast(component, IndoorSetting))
            ElseIf recursive AndAlso TypeOf component Is ZoneEntity Then
                ' Passing True carries the search to every depth, not just one level down.
                result.AddRange(DirectCast(component, ZoneEntity).GetIndoorList(True))
            End If
        Next
        Return result
    End Function

    ''' <summary>指定したユニットNo.の室内機を下位のゾーンも含めて探します。無い場合は Nothing です。</summary>
    Public Function GetIndoorSetting(ByVal no As Integer) As IndoorSetting
        ' Matches on ModelID; if several units share it, the first in depth-first order wins.
        Return Me.GetIndoorList(True).FirstOrDefault(Function(indoor) indoor.ModelID = no)
    End Function

    ''' <summary>新しいユニットNo. (最大値 + 1) を取得します。</summary>
    Public Function GetNewUnitNo() As Integer
        Dim indoors As List(Of IndoorSetting) = Me.GetIndoorList(True)
        ' An empty tree starts numbering at StartNo, which is 1.
        If indoors.Count = 0 Then Return ZoneEntity.StartNo
        ' Gaps are not reused: ModelIDs 1, 4 and 2 give 5.
        Return indoors.Max(Function(indoor) indoor.ModelID) + 1
    End Function

    ''' <summary>
    ''' 指定した室外機に接続または描画されている室内機を、下位のゾーンも含めて全て削除します。
    ''' </summary>
    Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
        ' Only units at this level are removed here, matching either outdoor number; sub-zones
        ' stay even if they end up empty.
        Me.Children.RemoveAll(Function(component)
                                  Dim indoor As IndoorSetting = TryCast(component, IndoorSetting)
                                  Return indoor IsNot Nothing AndAlso _
                                      (indoor.OutdoorUnitNo = outdoorNo OrElse indoor.DrawOutdoorUnitNo = outdoorNo)
                              End Function)
        ' Then each sub-zone clears its own units, so the recursion reaches every depth.
        For Each zone As ZoneEntity In Me.Children.OfType(Of ZoneEntity)()
            zone.RemoveByOutdoorNo(outdoorNo)
        Next
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。子要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As ZoneEntity
        Dim result As ZoneEntity = DirectCast(Me.ShallowClone, ZoneEntity)
        ' Replaces Children with a cloned collection, so adding to or removing from the copy's
        ' children does not touch this zone's collection.
        result.Children = Me.Children.Clone()
        Return result
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

End Class
