Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports Microsoft.Data.Sqlite

Namespace SQLite

    ''' <summary>
    ''' SQLite データベースの接続先です。Password を設定すると、接続を開いた直後にその鍵でデータベースを
    ''' 暗号化 (新規作成時) または復号します (SQLite3 Multiple Ciphers)。
    ''' </summary>
    Public Class DataSource

        ''' <summary>
        ''' This string is parsed again by SqliteConnectionStringBuilder each time a connection is
        ''' created.
        ''' </summary>
        Public Property ConnectionString As String

        Public Property Password As String

        Public ReadOnly Property DbProviderFactory As DbProviderFactory
            Get
                Return SqliteFactory.Instance
            End Get
        End Property

        Shared Sub New()
            ' The shared constructor runs once, before any DataSource member is first used, so the
            ' native SQLite provider is registered before any connection is opened.
            SQLitePCL.Batteries_V2.Init()
        End Sub

        ''' <summary>
        ''' この接続先への未接続のコネクションを作ります。プールは使いません (鍵は接続ごとに設定するため)。
        ''' </summary>
        Public Function CreateConnection() As System.Data.Common.DbConnection
            Dim builder As New SqliteConnectionStringBuilder(Me.ConnectionString)
            ' With pooling off, each Open creates a new native handle, and KeyedConnection.Open
            ' then sets the key on that handle.
            builder.Pooling = False
            ' The password is copied into the connection when it is created, so changing Password
            ' later does not affect connections that already exist.
            Return New KeyedConnection(builder.ToString(), Me.Password)
        End Function

        ''' <summary>
        ''' 開いた直後に sqlite3_key で鍵を設定するコネクションです。
        ''' </summary>
        Private Class KeyedConnection
            Inherits SqliteConnection

            Private ReadOnly _password As String

            Public Sub New(ByVal connectionString As String, ByVal password As String)
                MyBase.New(connectionString)
                _password = password
            End Sub

            ''' <summary>
            ''' Nothing or an empty password opens the database without calling sqlite3_key.
            ''' </summary>
            Public Overrides Sub Open()
                MyBase.Open()
                If String.IsNullOrEmpty(_password) Then Return

                ' The key length is counted in UTF-8 bytes, not characters; for example, a single
                ' kanji counts as three bytes.
                Dim key As Byte() = System.Text.Encoding.UTF8.GetBytes(_password)
                ' sqlite3_key needs the open native database handle, which is why it is called
                ' after MyBase.Open. DangerousGetHandle passes that raw pointer to the native
                ' library.
                Dim rc As Integer = NativeMethods.sqlite3_key(Me.Handle.DangerousGetHandle(), key, key.Length)
                If rc <> 0 Then
                    ' A non-zero value is a SQLite result code. The connection is closed before
                    ' the throw so it is not left open without its key.
                    MyBase.Close()
                    Throw New InvalidOperationException(String.Format("sqlite3_key failed ({0}).", rc))
                End If
            End Sub

        End Class

        Private NotInheritable Class NativeMethods
            ''' <summary>
            ''' The entry point is bound from the native library named sqlite3mc using the C calling
            ''' convention, and only sqlite3_key is declared.
            ''' </summary>
            <DllImport("sqlite3mc", CallingConvention:=CallingConvention.Cdecl)>
            Friend Shared Function sqlite3_key(ByVal db As IntPtr, ByVal key As Byte(), ByVal keyLength As Integer) As Integer
            End Function
        End Class

    End Class

End Namespace
