/*
 * Wraps one SQLite connection from the VALRIVIA data-access layer, so callers can open it, start
 * transactions, build commands and fill DataTables on it. Commands, transactions and adapters all
 * use the connection and data source stored by Open, so Open must succeed before any other member
 * is used. Dispose closes the connection and clears both fields.
 */
namespace Midarel.St.Price.Models;

using System;
using System.Data;
using VALRIVIA.Framework.Dao;
using VALRIVIA.Framework.Dao.SQLite;

public class SQLiteAccess : IDisposable
{
    private DataSource _dataSource;

    private DbConnection _connection;

    public SQLiteAccess(string connectionString)
    {
        Open(connectionString);
    }

    public void Open(string connectionString)
    {
        // If the previous connection is still open, it is closed and disposed before the new one
        // replaces it.
        if (_connection != null)
        {
            ConnectionState state = _connection.State;
            // ConnectionState is a flag set, so the Open bit is tested with a mask instead of an
            // equality check.
            if ((state & ConnectionState.Open) == ConnectionState.Open)
            {
                _connection.Close();
                _connection.Dispose();
            }
        }
        _dataSource = new DataSource();
        _dataSource.ConnectionString = connectionString;
        // Every connection opened through this class gets the same fixed password.
        _dataSource.Password = "DATABASE_PASSWORD_PLACEHOLDER";
        _connection = new DbConnection(_dataSource);
        _connection.Open();
    }

    public void Close()
    {
        if (_connection == null)
        {
            return;
        }
        ConnectionState state = _connection.State;
        if ((state & ConnectionState.Open) == ConnectionState.Open)
        {
            _connection.Close();
        }
    }

    public DbTransaction BeginTransaction()
    {
        return new DbTransaction(_connection.BeginTransaction());
    }

    public DbCommand CreateCommand()
    {
        return new DbCommand(_connection);
    }

    public DbCommand CreateCommand(DbTransaction trn)
    {
        return new DbCommand(_connection, trn);
    }

    public DbCommand CreateCommand(string commandText)
    {
        return new DbCommand(commandText, _connection);
    }

    public DbCommand CreateCommand(string commandText, DbTransaction trn)
    {
        return new DbCommand(commandText, _connection, trn);
    }

    public DataAdapter CreateAdapter()
    {
        return new DataAdapter(_dataSource.DbProviderFactory.CreateDataAdapter());
    }

    /// <summary>
    /// Fills a new DataSet with the query result and returns its first table, or null when the
    /// query yields no table. The adapter and command are disposed here, but the returned table
    /// stays usable.
    /// </summary>
    public DataTable GetDataTable(string query)
    {
        DataTable result = null;
        using (DataAdapter dataAdapter = new DataAdapter(_dataSource.DbProviderFactory.CreateDataAdapter()))
        {
            using (DbCommand dbCommand = new DbCommand(query, _connection))
            {
                dataAdapter.SelectCommand = dbCommand;
                DataSet dataSet = new DataSet();
                dataAdapter.Fill(dataSet);
                if (dataSet.Tables.Count != 0)
                {
                    result = dataSet.Tables[0];
                }
            }
        }
        return result;
    }

    #region IDisposable Support
    
    private bool disposedValue;

    /// <summary>
    /// Cleanup runs only on the first call, whatever the value of disposing. Later calls do
    /// nothing, and the fields stay null afterwards.
    /// </summary>
    protected void Dispose(bool disposing)
    {
        if (!disposedValue)
        {
            Close();
            _connection = null;
            _dataSource = null;
        }
        disposedValue = true;
    }

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }
    
    #endregion
}
