Namespace SQLite

    ''' <summary>
    ''' プロバイダの DbDataAdapter を包み、DbCommand を SelectCommand に使えるようにします。
    ''' </summary>
    Public Class DataAdapter
        Implements IDisposable

        ''' <summary>
        ''' This is Nothing when the provider has no adapter. Every member checks it before use.
        ''' </summary>
        Private ReadOnly _adapter As System.Data.Common.DbDataAdapter
        Private _selectCommand As DbCommand

        Public Sub New(ByVal adapter As System.Data.Common.DbDataAdapter)
            MyBase.New()
            _adapter = adapter
        End Sub

        Public Property SelectCommand As DbCommand
            Get
                Return _selectCommand
            End Get
            Set(ByVal value As DbCommand)
                _selectCommand = value
                ' Keeps the provider adapter's SelectCommand pointing at the same inner command;
                ' setting Nothing clears it there as well.
                If _adapter IsNot Nothing Then _adapter.SelectCommand = If(value Is Nothing, Nothing, value.Command)
            End Set
        End Property

        ''' <summary>
        ''' SelectCommand の結果を DataSet の新しい表に読み込みます。プロバイダがアダプタを持たないとき
        ''' (Microsoft.Data.Sqlite) はリーダーから直接読み込みます。
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            ' On this path the adapter runs the inner provider command directly and does not call
            ' the wrapper's ExecuteReader.
            If _adapter IsNot Nothing Then Return _adapter.Fill(dataSet)

            ' SelectCommand must be set here. Going through the wrapper's ExecuteReader numbers
            ' any unnamed "?" parameters before the query runs.
            Using reader As IDataReader = _selectCommand.ExecuteReader()
                ' A statement that returns no columns, such as an UPDATE, adds no table and
                ' returns 0.
                If reader.FieldCount = 0 Then Return 0
                Dim table As DataTable = dataSet.Tables.Add()
                table.Load(reader)
                ' The row count of the new table is returned, matching the meaning of
                ' DbDataAdapter.Fill's result.
                Return table.Rows.Count
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only the adapter is disposed here. The DbCommand given as SelectCommand remains
            ' owned by the caller.
            If _adapter IsNot Nothing Then _adapter.Dispose()
        End Sub

    End Class

End Namespace
