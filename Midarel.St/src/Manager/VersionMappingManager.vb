' Reads the version mapping XML and turns a target version's parameter text into a list of
' trimmed, non-empty lines. GetParameter loads the collection once per instance on first use,
' while both Read overloads always read the file.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO
Imports Midarel.St.Entity

Namespace Manager
    Public Class VersionMappingManager
        Private _collection As VersionMappingCollection

        Public Function Read() As VersionMappingCollection
            Dim path As String = GetDefaultPath()
            Return Read(path)
        End Function

        Public Function Read(path As String) As VersionMappingCollection
            Dim s As New XmlFileSerializer(Of VersionMappingCollection)
            Return s.Deserialize(path)
        End Function

        Public Function GetParameter(targetVersion As String) As IEnumerable(Of String)
            If _collection Is Nothing Then
                _collection = Read()
            End If
            ' The text is split on line feed only. For "a\r\n  b\r\n\r\n" the split gives "a\r", "
            ' b\r" and "\r". Trimming then gives "a", "b" and "", and the empty entry is dropped,
            ' leaving {"a", "b"}.
            Dim parameters() As String = _collection.GetParameter(targetVersion) _
                                            .Split(New Char() {ControlChars.Lf}, _
                                                   StringSplitOptions.RemoveEmptyEntries)
            ' ToArray builds the result at once, so the caller gets a fixed array rather than a
            ' query that runs again each time it is enumerated.
            Return parameters.Select(Function(s) s.Trim) _
                             .Where(Function(s) Not String.IsNullOrEmpty(s)) _
                             .ToArray
        End Function

        Public Function GetDefaultPath() As String
            Return System.IO.Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("VersionMapping"))
        End Function
    End Class
End Namespace
