Imports System.Data.Common

Namespace SQLite

''' <summary>
''' Wraps an IDbTransaction. Commit, Rollback and both properties forward to it, and Dispose
''' releases it, with the connection that the DataSource constructor opened.
''' </summary>
Public Class DbTransaction
    Implements IDbTransaction, IDisposable

#Region "Field Members"

    Private _dbTransaction As IDbTransaction

    ' The connection opened by the DataSource constructor; Nothing when the caller owns it.
    Private _ownConnection As IDbConnection

#End Region

#Region "Properties"

    Public ReadOnly Property Connection() As IDbConnection Implements IDbTransaction.Connection
        Get
            Return _dbTransaction.Connection
        End Get
    End Property

    Public ReadOnly Property IsolationLevel() As System.Data.IsolationLevel Implements IDbTransaction.IsolationLevel
        Get
            Return _dbTransaction.IsolationLevel
        End Get
    End Property

    Friend ReadOnly Property InnerTransaction() As IDbTransaction
        Get
            Return _dbTransaction
        End Get
    End Property

#End Region

    Public Sub New(ByVal dataSource As DataSource)
        MyBase.new()

        Me._ownConnection = dataSource.CreateConnection()
        Me._ownConnection.Open()
        Me._dbTransaction = Me._ownConnection.BeginTransaction()
    End Sub

    Public Sub New(ByVal connection As DbConnection)
        MyBase.new()

        ' The connection must already be open, because ADO.NET providers throw
        ' InvalidOperationException when a transaction is begun on a closed connection.
        Me._dbTransaction = connection.BeginTransaction()
    End Sub

    ''' <summary>
    ''' Uses the given transaction as is, so disposing this wrapper also disposes that
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal transaction As IDbTransaction)
        MyBase.new()

        Me._dbTransaction = transaction
    End Sub

    Public Sub Commit() Implements IDbTransaction.Commit
        _dbTransaction.Commit()
    End Sub

    Public Sub Rollback() Implements IDbTransaction.Rollback
        _dbTransaction.Rollback()
    End Sub

#Region "IDisposable Support"

    ' 检测冗余的调用
    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag turns repeated Dispose calls into no-ops.
        If Not Me.disposedValue Then
            If disposing Then
                _dbTransaction.Dispose()
                If _ownConnection IsNot Nothing Then _ownConnection.Dispose()
            End If
        End If
        ' The flag is set even when disposing is False, so a later Dispose(True) will not
        ' release the transaction.
        Me.disposedValue = True
    End Sub

    ' 添加此代码以正确实现可处置模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 不要更改此代码。请将清理代码放入上面的
        ' Dispose(ByVal disposing As Boolean) 中。
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class

End Namespace
