' A list of indoor formulas that finds the one applying to a given model type, capacity rank and
' selection mode.
Namespace Entity

  Public Class IndoorFormulaCollection
    Inherits List(Of IndoorFormula)

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(capacity As Integer)
      MyBase.New(capacity)
    End Sub

    Public Sub New(collection As IEnumerable(Of IndoorFormula))
      MyBase.New(collection)
    End Sub

    ''' <summary>
    ''' 式を取得する
    ''' </summary>
    ''' <param name="modelType"></param>
    ''' <param name="capacityRank"></param>
    ''' <param name="indoorSelectionMode"></param>
    ''' <returns></returns>
    Public Function GetFormula(modelType As ModelTypes, capacityRank As String, indoorSelectionMode As Midarel.IndoorSelectionMode) As IndoorFormula
      ' List order sets priority: the first entry whose IsMatch holds wins, so a catch-all entry
      ' placed early hides more specific entries after it.
      Dim formula As IndoorFormula = Me.FirstOrDefault(Function(x) x.IsMatch(modelType, capacityRank, indoorSelectionMode))
      If formula Is Nothing Then
        ' A missing match is raised as a configuration error rather than returned as Nothing, and
        ' the message carries all three lookup keys.
        Throw New SettingNotFoundException(String.Format("Setting could not be found. ModelType:{0} CapacityRank:{1} IndoorSelectionMode:{2}", modelType, capacityRank, indoorSelectionMode))
      End If
      Return formula
    End Function

  End Class

End Namespace
