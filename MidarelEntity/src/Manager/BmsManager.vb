Imports Midarel.Entity
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Global.Midarel.Manager

    ''' <summary>
    ''' BMS システムごとの接続条件 (設定キー Bms のファイル) を読み込みます。
    ''' </summary>
    Public Class BmsManager

        Public Function Read() As BmsCollection
            ' The path is the application path joined with the Bms app setting. Nothing is cached,
            ' so each call deserializes the file afresh.
            Dim path As String = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Bms"))
            Dim s As New XmlFileSerializer(Of BmsCollection)
            Return s.Deserialize(path)
        End Function

        ''' <summary>システム種別の接続条件を返します。ファイルに定義がなければ Nothing。</summary>
        Public Function GetBmsEntity(ByVal systemType As SystemTypes) As BmsEntity
            ' Each lookup re-reads the whole file before GetEntity picks the entry.
            Return Me.Read().GetEntity(systemType)
        End Function

    End Class

End Namespace
