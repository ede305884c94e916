Imports System.Globalization

Namespace SQLite

    ''' <summary>
    ''' DbConnection (と DbTransaction) に結び付いたコマンドを包みます。
    ''' </summary>
    Public Class DbCommand
        Implements IDisposable

        Private ReadOnly _command As System.Data.Common.DbCommand
        ''' <summary>
        ''' The wrapper is built once around the provider's own parameter collection, so parameters
        ''' added through it are the ones BindByPosition later visits.
        ''' </summary>
        Private ReadOnly _parameters As DbParameterCollection

        Public Sub New(ByVal connection As DbConnection)
            Me.New(Nothing, connection, Nothing)
        End Sub

        Public Sub New(ByVal connection As DbConnection, ByVal transaction As DbTransaction)
            Me.New(Nothing, connection, transaction)
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As DbConnection)
            Me.New(commandText, connection, Nothing)
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As DbConnection, ByVal transaction As DbTransaction)
            MyBase.New()
            ' The inner command is created from the provider connection held inside the
            ' DbConnection wrapper, so it is already bound to that connection.
            _command = connection.Connection.CreateCommand()
            _command.CommandText = commandText
            ' Microsoft.Data.Sqlite refuses to execute a command on a connection with an open
            ' transaction unless the command's Transaction is set, so the wrapper's inner
            ' transaction is passed down here.
            If transaction IsNot Nothing Then _command.Transaction = DirectCast(transaction.InnerTransaction, System.Data.Common.DbTransaction)
            _parameters = New DbParameterCollection(_command.Parameters)
        End Sub

        Public Property CommandText As String
            Get
                Return _command.CommandText
            End Get
            Set(ByVal value As String)
                _command.CommandText = value
            End Set
        End Property

        Public ReadOnly Property Parameters As DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        ''' <summary>
        ''' DataAdapter uses this to give the provider adapter the same inner command.
        ''' </summary>
        Friend ReadOnly Property Command As System.Data.Common.DbCommand
            Get
                Return _command
            End Get
        End Property

        ''' <summary>
        ''' The new parameter is not added to Parameters; the caller has to add it.
        ''' </summary>
        Public Function CreateParameter() As System.Data.Common.DbParameter
            Return _command.CreateParameter()
        End Function

        Public Function ExecuteNonQuery() As Integer
            ' Each Execute method binds first, so parameters added unnamed since the last run are
            ' named just before execution.
            BindByPosition()
            Return _command.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            BindByPosition()
            Return _command.ExecuteScalar()
        End Function

        Public Function ExecuteReader() As IDataReader
            BindByPosition()
            Return _command.ExecuteReader()
        End Function

        ''' <summary>
        ''' 名前のないパラメータを位置で結び付けます。Microsoft.Data.Sqlite は名前でしか結び付けないため、
        ''' SQL の無名プレースホルダ "?" を同じ意味の番号付き "?1", "?2" … に書き換え、n 番目のパラメータを "?n" と名付けます。
        ''' </summary>
        Private Sub BindByPosition()
            Dim index As Integer = 0
            Dim renamed As Boolean = False
            ' index counts every parameter, named ones included, so it equals the position. For
            ' example, with [@a, unnamed], the unnamed parameter becomes "?2".
            For Each parameter As System.Data.Common.DbParameter In _command.Parameters
                index += 1
                ' Microsoft.Data.Sqlite rejects a parameter whose Value was never set, so Nothing
                ' is sent as SQL NULL.
                If parameter.Value Is Nothing Then parameter.Value = DBNull.Value
                If String.IsNullOrEmpty(parameter.ParameterName) Then
                    parameter.ParameterName = "?" & index.ToString(CultureInfo.InvariantCulture)
                    renamed = True
                End If
            Next
            ' The text is rewritten only when a name was assigned. Later runs find every parameter
            ' already named, and numbered placeholders would be copied unchanged anyway.
            If renamed Then _command.CommandText = NumberPlaceholders(_command.CommandText)
        End Sub

        ''' <summary>
        ''' 文字列・引用識別子・コメントの外にある "?" に、SQLite と同じ規則 (それまでの最大番号 + 1) で番号を付けます。
        ''' </summary>
        Private Shared Function NumberPlaceholders(ByVal sql As String) As String
            ' The extra capacity leaves room for the digits added after bare "?" placeholders.
            Dim result As New System.Text.StringBuilder(sql.Length + 8)
            Dim number As Integer = 0
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                ' closing holds the text that ends a region to copy verbatim, and stays Nothing
                ' when c starts no such region.
                Dim closing As String = Nothing
                Select Case c
                    ' A single quote opens a string literal; a double quote or backtick opens a
                    ' quoted identifier. Each is closed by the same character.
                    Case "'"c, """"c, "`"c
                        closing = c
                    Case "["c
                        closing = "]"
                    Case "-"c
                        ' A "--" comment runs to the next line feed. A comment on the last line
                        ' with no newline is copied to the end.
                        If i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then closing = vbLf
                    Case "/"c
                        If i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then closing = "*/"
                End Select

                If closing IsNot Nothing Then
                    ' 二重にした引用符 ('') は、閉じてすぐ開き直したものとして同じく読み飛ばせます。
                    Dim [end] As Integer = sql.IndexOf(closing, i + 1, StringComparison.Ordinal)
                    [end] = If([end] < 0, sql.Length, [end] + closing.Length)
                    ' Strings, quoted identifiers and comments are copied unchanged, so the "?" in
                    ' 'a?b' is not numbered.
                    result.Append(sql, i, [end] - i)
                    i = [end]
                ElseIf c = "?"c Then
                    Dim digits As Integer = 0
                    Do While i + 1 + digits < sql.Length AndAlso Char.IsDigit(sql(i + 1 + digits))
                        digits += 1
                    Loop
                    ' A bare "?" takes the next number after the highest used so far. Example: "a
                    ' = ? AND b = ?3 AND c = ?" becomes "a = ?1 AND b = ?3 AND c = ?4".
                    If digits = 0 Then
                        number += 1
                        result.Append("?"c).Append(number)
                    Else
                        ' An explicit "?NNN" is copied as written and raises the running number to
                        ' at least NNN, the same rule SQLite applies.
                        number = Math.Max(number, Integer.Parse(sql.Substring(i + 1, digits), CultureInfo.InvariantCulture))
                        result.Append(sql, i, digits + 1)
                    End If
                    ' Moves past the "?" and any digits that follow it.
                    i += digits + 1
                Else
                    result.Append(c)
                    i += 1
                End If
            Loop
            Return result.ToString()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only the provider command is disposed; the connection and transaction are left to
            ' their owners.
            _command.Dispose()
        End Sub

    End Class

End Namespace
