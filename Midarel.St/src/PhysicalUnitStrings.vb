''' <summary>
''' Returns unit marks for enum keys. The first GetMark call reads a PhysicalUnitEntity through
''' PhysicalUnitManager and keeps it in a shared field that later calls reuse.
''' </summary>
Public Class PhysicalUnitStrings
    Private Shared _entity As Entity.PhysicalUnitEntity

    ''' <summary>
    ''' 単位記号を返す
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMark(key As System.Enum) As String

        If _entity Is Nothing Then
            Dim manager As New Manager.PhysicalUnitManager()
            _entity = manager.Read()
        End If
        Return _entity.GetMark(key)
    End Function

End Class
