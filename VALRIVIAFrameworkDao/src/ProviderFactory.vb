' Maps a ProviderType value to the ADO.NET DbProviderFactory registered under the matching
' invariant name, using DbProviderFactories.GetFactory.
Imports System.Data.Common

Public Class ProviderFactory

#Region "Methods"

    ''' <summary>
    ''' 获取ADO.Net数据库工厂对象
    ''' </summary>
    ''' <param name="providerType">ADO.Net Provider类型</param>
    ''' <returns>ADO.Net Provider工厂对象</returns>
    Public Function Create(ByVal providerType As ProviderType) As DbProviderFactory
        ' A value outside the four cases, such as 0, falls through and returns Nothing. GetFactory
        ' itself throws if the invariant name is not registered.
        Create = Nothing
        Select Case providerType
            Case ProviderType.SqlClient
                Return System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Case ProviderType.Odbc
                Return System.Data.Common.DbProviderFactories.GetFactory("System.Data.Odbc")
            Case ProviderType.Oledb
                Return System.Data.Common.DbProviderFactories.GetFactory("System.Data.OleDb")
            Case ProviderType.Oracle
                Return System.Data.Common.DbProviderFactories.GetFactory("System.Data.OracleClient")
        End Select
    End Function

#End Region

End Class
