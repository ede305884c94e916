' Loads and saves the application's Parameter object as XML, by default at the file named by the
' "Parameter" app setting under the application path. A deserialized object first has its moved
' history entries removed and then goes through the interchanger before it is returned. If
' deserialization yields Nothing, the initial parameter set is tried, then a blank Parameter, so
' Read never returns Nothing. Write always targets the default path, even when Read was given
' another path.
Imports System.Reflection
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.IO
Imports Midarel.St.Entity

Namespace Manager

Public Class ParameterManager

    Public Function Read() As Parameter
        Return Read(GetDefaultPath)
    End Function

    Public Function Read(ByVal path As String) As Parameter
        Dim loaded As Parameter = New XmlFileSerializer(Of Parameter)().Deserialize(path)

        If loaded IsNot Nothing Then
            loaded.Project.HistoryCollection.RemoveFileMoved()

            'Fix parameter for old version
            Dim _interchanger As New Midarel.St.Manager.Interchanger.ParameterInterchanger
            _interchanger.Fix(loaded)

            Return loaded
        End If

        'Parameter file not exists, use initial parameter
        Dim manager As New InitialParameterManager
        loaded = manager.Read()
        If loaded IsNot Nothing Then Return loaded

        Return New Parameter
    End Function

    Public Sub Write(ByVal parameter As Parameter)
        Dim executingAssembly As Assembly = Assembly.GetExecutingAssembly
        ' Stamps the product name and assembly version into the file on every write.
        parameter.ProductName = String.Format("{0} {1}", My.Application.Info.ProductName, executingAssembly.GetName().Version.ToString)

        Dim serialize As New XmlFileSerializer(Of Parameter)
        serialize.Serialize(GetDefaultPath, parameter)
    End Sub

    Private Function GetDefaultPath() As String
        Return Path.Combine(AppUtils.GetAppPath, AppUtils.GetAppSetting("Parameter"))
    End Function

End Class

End Namespace
