' Loads and saves XML data files through the framework's XmlFileSerializer. SpecificationManager
' reads or writes a SpecificationEntity at a given path or at a default path. The default is built
' from the application folder and the "Specification" app setting. TemperatureDefaultsManager
' reads a TemperatureDefaultsCollection on its first lookup and caches it in a Shared field for
' every instance. Later lookups by condition use that cache. SetDefault replaces the cache
' directly; if it runs before the first lookup, no file is read.
Imports VALRIVIA.Framework.Serialization
Imports System.IO
Imports VALRIVIA.Framework.Util

Namespace Manager
    Public Class SpecificationManager

#Region "Public Field"

#End Region

#Region "Private Field"

#End Region

#Region "Constructor"

#End Region

#Region "Public Method"
        ''' <summary>
        ''' 性能データファイルを読み込む
        ''' </summary>
        Public Function Read() As Entity.SpecificationEntity
            ' The parameterless overloads of Read and Write both resolve the path through
            ' GetDefaultPath, so they always use the same file.
            Return Read(GetDefaultPath)
        End Function

        ''' <summary>
        ''' 指定パスのファイルを読み込む
        ''' </summary>
        Public Function Read(ByVal path As String) As Entity.SpecificationEntity


            Dim serializer As New XmlFileSerializer(Of Entity.SpecificationEntity)
            Return serializer.Deserialize(path)
        End Function

        ''' <summary>
        ''' 性能データを保存する
        ''' </summary>
        Sub Write(ByVal data As Entity.SpecificationEntity)
            Write(GetDefaultPath, data)
        End Sub

        ''' <summary>
        ''' 指定パスにファイルに性能データを保存する
        ''' </summary>
        Sub Write(ByVal path As String, data As Entity.SpecificationEntity)
            Dim serializer As New XmlFileSerializer(Of Entity.SpecificationEntity)
            serializer.Serialize(path, data)
        End Sub

        ''' <summary>
        ''' 実行プログラムと同じパスのSpecification.xmlのパスを設定する
        ''' </summary>
        Public Function GetDefaultPath() As String


            ' The setting normally holds a name relative to the application folder. If it holds an
            ' absolute path, Path.Combine returns that path unchanged.
            Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("Specification"))

        End Function

#End Region

#Region "Private Method"

#End Region

    End Class

    Public Class TemperatureDefaultsManager
        ''' <summary>
        ''' This Shared cache is what makes one file read serve every instance. It stays in place
        ''' until SetDefault overwrites it.
        ''' </summary>
        Private Shared _defaults As Entity.TemperatureDefaultsCollection

        Public Function Read(ByVal path As String) As Entity.TemperatureDefaultsCollection
            Dim serializer As New XmlFileSerializer(Of Entity.TemperatureDefaultsCollection)
            Return serializer.Deserialize(path)
        End Function

        Public Function GetDefault(ByVal cond As TemperatureSourceCondition) As Entity.TemperatureDefaultsEntity
            ' If Read throws, the cache stays Nothing, so the next lookup tries the file again.
            If _defaults Is Nothing Then
                _defaults = Read(GetFilePath())
            End If

            ' The condition lookup is done by the collection itself; this method only ensures the
            ' collection is loaded.
            Return _defaults.GetTemperatureDefault(cond)
        End Function

        Private Function GetFilePath() As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath(), AppUtils.GetAppSetting("TemperatureDefault"))
        End Function

        Public Shared Sub SetDefault(ByVal defaults As Entity.TemperatureDefaultsCollection)
            ' Passing Nothing empties the cache, so the next GetDefault reloads the file.
            _defaults = defaults
        End Sub

    End Class
End Namespace
