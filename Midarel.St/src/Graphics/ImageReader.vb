' Loads an image file once and hands out copies. On the first ReadImage the file's bytes go into a
' MemoryStream and the image is decoded from it and cached. Every call returns a new clone, which
' belongs to the caller, and Dispose releases the cached image and the stream.
Namespace Graphics

    Public Class ImageReader
        Implements IDisposable

        Private _path As String
        Private _stream As IO.MemoryStream
        Private _image As Image

        Public Sub New(ByVal path As String)
            Me._path = path
        End Sub

        Public Function ReadImage() As Image
            If _image Is Nothing Then
                ' The stream is kept as a field because a GDI+ image created from a stream needs
                ' that stream open for as long as the image lives.
                Me._stream = New IO.MemoryStream(IO.File.ReadAllBytes(Me._path))
                Me._image = Image.FromStream(Me._stream)
            End If
            Return CType(Me._image.Clone, Image)
        End Function

#Region " IDisposable Support "
        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If Not Me._image Is Nothing Then
                        Me._image.Dispose()
                    End If
                    If Not Me._stream Is Nothing Then
                        Me._stream.Dispose()
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードを変更しないでください。クリーンアップ コードを上の Dispose( ) に記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
