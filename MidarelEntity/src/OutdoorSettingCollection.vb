Imports VALRIVIA.Framework.Collections

''' <summary>
''' 室外機の設定のコレクションです。
''' </summary>
Public Class OutdoorSettingCollection
    Inherits GenericCollection(Of OutdoorSetting)

    ''' <summary>ユニットNo開始値</summary>
    Const StartNo As Integer = 1

    ''' <summary>指定したユニットNo.の室外機を取得します。無い場合は Nothing です。</summary>
    Public Function GetOutdoorSetting(ByVal no As Integer) As OutdoorSetting
        ' Looks up outdoor units by No., hands out the next No. and lists wiring system names from
        ' the collection's items. With duplicate Nos. the first match in collection order is
        ' returned.
        Return Me.FirstOrDefault(Function(outdoor) outdoor.No = no)
    End Function

    ''' <summary>新しいユニットNo. (最大値 + 1) を取得します。</summary>
    Public Function GetNewUnitNo() As Integer
        If Me.Count = 0 Then Return OutdoorSettingCollection.StartNo
        ' Numbers in gaps are never reused: Nos. 1, 4 and 2 give 5, not 3, and an empty collection
        ' starts at 1.
        Return Me.Max(Function(outdoor) outdoor.No) + 1
    End Function

    ''' <summary>配線系統名を重複なしに出現順で取得します。</summary>
    Public Function GetWiringSystemCollection() As List(Of String)
        ' An empty wiring system name counts as a value and appears in the result like any other.
        Return Me.Select(Function(outdoor) outdoor.WiringSystem).Distinct().ToList()
    End Function

    ''' <summary>
    ''' 複製されたオブジェクトを返します。各要素も複製されます。
    ''' </summary>
    Public Shadows Function Clone() As OutdoorSettingCollection
        Return DirectCast(Me.CloneableClone(), OutdoorSettingCollection)
    End Function

End Class
