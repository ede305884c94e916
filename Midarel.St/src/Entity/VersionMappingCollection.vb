' Picks the parameter string of the first version mapping whose range covers a target version, or
' an empty string when none does.
Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' バージョン対応情報を一覧を表すクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    <XmlInclude(GetType(VersionMapping))>
    Public Class VersionMappingCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of VersionMapping)

        ''' <summary>
        ''' 指定されたターゲットバージョンに対応するパラメーターを取得します。
        ''' </summary>
        ''' <param name="targetVersion">ターゲットバージョン</param>
        ''' <returns>ターゲットバージョンに対応するパラメーター。一致するものがない場合、空の文字列</returns>
        ''' <remarks></remarks>
        Public Function GetParameter(targetVersion As String) As String

            ' Mappings are tested in collection order, so when ranges overlap the earlier entry
            ' wins; IsMatch treats a "*" bound as open.
            For Each v As VersionMapping In Me
                If v.IsMatch(targetVersion) Then
                    Return v.Parameter
                End If
            Next

            Return String.Empty
        End Function

    End Class

End Namespace
