' Measures a report grid row's height through reflection.
Imports System.Runtime.CompilerServices
Imports System.Reflection

Public Module GridRowExtensions
    <Extension()> _
    Public Function MeasureHeight(ByVal row As Infragistics.Documents.Reports.Report.Grid.IGridRow) As Single
        ' Calls the public parameterless Measure of the row's runtime type, then reads Height from
        ' the result and converts it to Single.
        Dim measure As MethodInfo = row.GetType.GetMethod("Measure", New Type() {})
        Dim ObjectSize As Object = measure.Invoke(row, Nothing)
        Dim ObjectSizeHeight As PropertyInfo = ObjectSize.GetType.GetProperty("Height")
        Return Convert.ToSingle(ObjectSizeHeight.GetValue(ObjectSize, Nothing))
    End Function
End Module
