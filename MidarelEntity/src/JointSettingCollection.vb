Imports VALRIVIA.Framework.Collections

''' <summary>
''' 分岐管の設定のコレクションです。
''' </summary>
Public Class JointSettingCollection
    Inherits GenericCollection(Of JointSetting)

    ''' <summary>ユニットNo開始値</summary>
    Const StartNo As Integer = 10000

    ''' <summary>指定したユニットNo.の分岐管を取得します。無い場合は Nothing です。</summary>
    Public Function GetJointSetting(ByVal no As Integer) As JointSetting
        ' Returns the first joint with a matching No, so when numbers repeat only the earliest one
        ' is found, and RemoveNo removes only that one.
        Return Me.FirstOrDefault(Function(joint) joint.No = no)
    End Function

    ''' <summary>新しいユニットNo. (最大値 + 1) を取得します。</summary>
    Public Function GetNewUnitNo() As Integer
        ' An empty collection starts at 10000. Otherwise the result is the largest No plus one:
        ' Nos 10000 and 10003 give 10004. Gaps are not reused, and a collection holding only No 5
        ' gives 6, not 10000.
        If Me.Count = 0 Then Return JointSettingCollection.StartNo
        Return Me.Max(Function(joint) joint.No) + 1
    End Function

    ''' <summary>指定したユニットNo.の分岐管を削除します。</summary>
    Public Sub RemoveNo(ByVal no As Integer)
        Dim joint As JointSetting = Me.GetJointSetting(no)
        If joint IsNot Nothing Then Me.Remove(joint)
    End Sub

    ''' <summary>指定した室外機に描画されている分岐管を全て削除します。</summary>
    Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
        ' Removes every joint whose DrawOutdoorUnitNo equals outdoorNo; when none match, the
        ' collection is left unchanged.
        Me.RemoveAll(Function(joint) joint.DrawOutdoorUnitNo = outdoorNo)
    End Sub

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As JointSettingCollection
        Return DirectCast(Me.CloneableClone(), JointSettingCollection)
    End Function

End Class
