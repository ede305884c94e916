' Loads default settings from the XML file named by the Default app setting. Read always goes to
' disk, while GetDefault reads only when the shared cache is empty, so the first caller from any
' instance fills it for all. SetDefault replaces that shared cache.
Imports System.IO
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class DefaultManager

    Private Shared _defaults As DefaultsEntity

    Public Function Read() As DefaultsEntity
        Dim path = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Default"))
        Return Read(path)
    End Function

    Public Function Read(ByVal path As String) As DefaultsEntity
        Dim s As New XmlFileSerializer(Of DefaultsEntity)()
        Return s.Deserialize(path)
    End Function

    Public Function GetDefault() As DefaultsEntity
        If _defaults Is Nothing Then
            _defaults = Read()
        End If
        Return _defaults

    End Function

    ''' <summary>
    ''' テスト時のみ使用することを想定
    ''' </summary>
    Public Shared Sub SetDefault(ByVal defaults As DefaultsEntity)
        _defaults = defaults
    End Sub
End Class
End Namespace
