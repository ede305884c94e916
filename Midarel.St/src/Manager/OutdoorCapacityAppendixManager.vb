Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
    ''' <summary>
    ''' 室外機能力の付加情報 (設定キー "OutdoorCapacityAppendix" の XML) を読み込みます。
    ''' A missing setting or file gives Nothing, and the capacities then keep their own values.
    ''' </summary>
    Public Class OutdoorCapacityAppendixManager

        Public Function Read() As Entity.OutdoorCapacityAppendixCollection
            Dim setting As String = AppUtils.GetAppSetting("OutdoorCapacityAppendix")
            If String.IsNullOrEmpty(setting) Then Return Nothing
            Return New XmlFileSerializer(Of Entity.OutdoorCapacityAppendixCollection)().Deserialize(System.IO.Path.Combine(AppUtils.GetAppPath(), setting))
        End Function
    End Class
End Namespace
