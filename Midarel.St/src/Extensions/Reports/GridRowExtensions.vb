' Measures a report grid row by reflection: it calls the public parameterless Measure method found
' on the row's runtime type and converts the Height property of the returned object to Single.
Imports Infragistics.Documents.Reports.Report.Grid
Imports System.Reflection

Namespace Extensions.Reports
Public Module GridRowExtensions

    ''' <summary>
    ''' 指定された行の高さを測定します
    ''' </summary>
    ''' <param name="row">高さを測定する行</param>
    ''' <returns>測定された高さ</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension> _
    Public Function MeasureHeight(row As IGridRow) As Single

        Dim m = row.GetType().GetMethod("Measure", System.Type.EmptyTypes)
        Dim measureResution = m.Invoke(row, Nothing)

        Dim heightProperty = measureResution.GetType().GetProperty("Height")
        Return Convert.ToSingle(heightProperty.GetValue(measureResution, Nothing))

    End Function

End Module
End Namespace
