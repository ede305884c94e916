Imports System.IO
Imports VALRIVIA.Framework.Dao.SQLite

Public Class DaoTests

    ' The price database is written in transactions with positional "?" parameters (a quoted "?" is text)
    ' and stays encrypted by its password: it reads back with the password and not without it.
    <Fact>
    Public Sub EncryptedDatabaseRoundTrip()
        ' A new file name in the temp folder for each run; the Finally block deletes it even when
        ' an assertion fails.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        Try
            Using connection As DbConnection = Open(file, "secret")
                Using command As New DbCommand("CREATE TABLE PriceList(ModelName TEXT, Price REAL);", connection)
                    command.ExecuteNonQuery()
                End Using
                Using trn As New DbTransaction(connection.BeginTransaction())
                    Insert(connection, trn, "RAS-1", 1200.5)
                    ' A Nothing price is inserted as NULL through DBNull.Value in Insert.
                    Insert(connection, trn, "RAS-2", Nothing)
                    trn.Commit()
                End Using
                ' This transaction is disposed without Commit, so the RAS-3 row is expected to be
                ' rolled back.
                Using trn As New DbTransaction(connection.BeginTransaction())
                    Insert(connection, trn, "RAS-3", 1.0)
                End Using
            End Using
            ' A transaction made from the data source opens a connection of its own.
            Using trn As New DbTransaction(New DataSource With {.ConnectionString = "Data Source=" & file, .Password = "secret"})
                ' Committing a transaction that did no work must still succeed on the connection
                ' it opened.
                trn.Commit()
            End Using

            Using connection As DbConnection = Open(file, "secret")
                ' The quoted '?' is a literal column, so only one parameter is bound, for the
                ' WHERE.
                Using command As New DbCommand("SELECT ModelName, Price, '?' FROM PriceList WHERE ModelName <> ? ORDER BY ModelName;", connection)
                    Dim parameter As IDbDataParameter = command.CreateParameter()
                    parameter.Value = "RAS-2"
                    command.Parameters.Add(parameter)
                    Using reader As IDataReader = command.ExecuteReader()
                        Assert.True(reader.Read())
                        Assert.Equal("RAS-1", reader.GetString(0))
                        Assert.Equal(1200.5, reader.GetDouble(1))
                        Assert.Equal("?", reader.GetString(2))
                        ' RAS-2 is filtered out by the parameter and RAS-3 was never committed, so
                        ' RAS-1 is the only row.
                        Assert.False(reader.Read())
                    End Using
                End Using
            End Using

            ' A plain SQLite file starts with the text "SQLite format 3"; encryption must hide it.
            Assert.NotEqual("SQLite format 3", System.Text.Encoding.ASCII.GetString(System.IO.File.ReadAllBytes(file), 0, 15))
            Using connection As DbConnection = Open(file, Nothing)
                Using command As New DbCommand("SELECT COUNT(*) FROM PriceList;", connection)
                    ' Without the password the table cannot be read; any exception type passes.
                    Assert.ThrowsAny(Of Exception)(Function() command.ExecuteScalar())
                End Using
            End Using
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an open connection that the caller disposes.
    ''' </summary>
    Private Shared Function Open(ByVal file As String, ByVal password As String) As DbConnection
        Dim connection As New DbConnection(New DataSource With {.ConnectionString = "Data Source=" & file, .Password = password})
        connection.Open()
        Return connection
    End Function

    Private Shared Sub Insert(ByVal connection As DbConnection, ByVal trn As DbTransaction, ByVal name As String, ByVal price As Object)
        Using command As New DbCommand("INSERT INTO PriceList VALUES (?, ?);", connection, trn)
            ' Values are added in the order of the two ? placeholders; Nothing becomes
            ' DBNull.Value so the column gets NULL.
            For Each value As Object In {name, If(price, DBNull.Value)}
                Dim parameter As IDbDataParameter = command.CreateParameter()
                parameter.Value = value
                command.Parameters.Add(parameter)
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

End Class
