' Loads sheet definitions from XML and, in GetDrawing, merges a localized language pack into them.
' Nothing is cached, so each call reads the files again.
Imports System.IO
Imports Midarel.St.Entity
Imports Midarel.St.Util
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util

Namespace Manager
Public Class DrawingManager

    ''' <summary>
    ''' Readメソッドのデフォルトパスを指定して読み込んだシートファイル情報を返す
    ''' </summary>
    Public Function Read() As DrawingEntity
        Dim path = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Drawing"))
        Return Read(path)
    End Function

    ''' <summary>
    ''' ファイルから読み込んだシートファイル情報を返す
    ''' </summary>
    Public Function Read(ByVal path As String) As DrawingEntity
        Dim s As New XmlFileSerializer(Of DrawingEntity)()
        Return s.Deserialize(path)
    End Function

    ''' <summary>
    ''' シート情報をデフォルトパスから読み込み、言語パックがある場合は言語パックのものすべてを追加して返す
    ''' </summary>
    Public Function GetDrawing() As DrawingEntity
        Dim path = System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Drawing"))
        Dim noLang As DrawingEntity = Read(path)

        ' The pack path comes from LocalizeUtil, not from the folder of the base file.
        Dim langPath As String = LocalizeUtil.GetLocalizedPath("DrawingLanguagePack")
        Dim lang As DrawingEntity = Read(langPath)
        ' When the pack loads, its entries in all five collections are appended after the base
        ' entries, so base items come first in each list.
        If lang IsNot Nothing Then
            noLang.BlueprintCollection.AddRange(lang.BlueprintCollection)
            noLang.ListCollection.AddRange(lang.ListCollection)
            noLang.NetworkCollection.AddRange(lang.NetworkCollection)
            noLang.SystemCollection.AddRange(lang.SystemCollection)
            noLang.WiringCollection.AddRange(lang.WiringCollection)
        End If
        Return noLang
    End Function
End Class
End Namespace
