Imports System.IO
Imports System.Xml.Serialization

Namespace Serialization

    ''' <summary>
    ''' オブジェクトを XML ファイルへ保存し、XML ファイルから復元します。
    ''' </summary>
    Public Class XmlFileSerializer(Of T)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' オブジェクトを XML にしてファイルへ書き込みます (UTF-8)。フォルダが無ければ作ります。
        ''' </summary>
        Public Sub Serialize(ByVal path As String, ByVal value As T)
            ' A bare file name such as "settings.xml" has an empty directory part, so no folder is
            ' created and the file is written relative to the current directory.
            Dim directory As String = System.IO.Path.GetDirectoryName(path)
            If Not String.IsNullOrEmpty(directory) Then System.IO.Directory.CreateDirectory(directory)

            Dim serializer As New XmlSerializer(GetType(T))
            ' False overwrites any existing file rather than appending, and UTF8Encoding(False)
            ' writes no byte-order mark.
            Using writer As New StreamWriter(path, False, New System.Text.UTF8Encoding(False))
                serializer.Serialize(writer, value)
            End Using
        End Sub

        ''' <summary>
        ''' ファイルからオブジェクトを復元します。ファイルが無いときは Nothing を返します。
        ''' </summary>
        Public Function Deserialize(ByVal path As String) As T
            ' For a value-type T, Nothing is its default value (for example 0), so a missing file
            ' cannot be told apart from a stored default.
            If Not File.Exists(path) Then Return Nothing

            Dim serializer As New XmlSerializer(GetType(T))
            ' FileShare.Read lets other readers open the file at the same time, and text that is
            ' not valid XML for T makes Deserialize throw InvalidOperationException.
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                Return DirectCast(serializer.Deserialize(stream), T)
            End Using
        End Function

    End Class

End Namespace
