Namespace SQLite

    ''' <summary>
    ''' DataSource への接続を包みます。
    ''' </summary>
    Public Class DbConnection
        Implements IDisposable

        Private ReadOnly _connection As System.Data.Common.DbConnection

        Public Sub New(ByVal dataSource As DataSource)
            MyBase.New()
            ' The connection comes from DataSource.CreateConnection in a closed state, so Open
            ' must be called before beginning a transaction or executing commands.
            _connection = dataSource.CreateConnection()
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return _connection.State
            End Get
        End Property

        ''' <summary>
        ''' DbCommand uses this to create its inner command on the provider connection.
        ''' </summary>
        Friend ReadOnly Property Connection As System.Data.Common.DbConnection
            Get
                Return _connection
            End Get
        End Property

        Public Sub Open()
            ' When the DataSource has a password, this call also sets the key, and it throws
            ' InvalidOperationException if that fails.
            _connection.Open()
        End Sub

        Public Sub Close()
            _connection.Close()
        End Sub

        ''' <summary>
        ''' 接続は開いている必要があります。
        ''' </summary>
        Public Function BeginTransaction() As IDbTransaction
            ' Commands that run while this transaction is open must be built with the matching
            ' DbTransaction, as DbCommand's constructor requires.
            Return _connection.BeginTransaction()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Because pooling is off, disposing closes the native database handle instead of
            ' returning it to a pool.
            _connection.Dispose()
        End Sub

    End Class

End Namespace
