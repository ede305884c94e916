' Holds a price table loaded from an XML file with an embedded schema and answers price lookups by
' unit name and the current LanguageCode. Read replaces the held DataSet, Import merges another
' file into it, Write saves it and GetPrice queries it. All four share the single _dataSet field,
' which is Nothing until a Read or Import finds Unit rows.
Imports System.IO
Imports Midarel.Components.Util

Namespace Manager
Public Class PriceManager

    Private Const XmlTableUnit As String = "Unit"
    Private Const XmlFieldUnitName As String = "Name"
    Private Const XmlFieldUnitLanguageCode As String = "LanguageCode"

    Private _languageCode As String
    Public Property LanguageCode() As String
        Get
            Return _languageCode
        End Get
        Set(ByVal value As String)
            _languageCode = value
        End Set
    End Property

    Private _dataSet As DataSet

    Public Sub Read(ByVal fileName As String)
        ' Disposes the previous set first, and a missing or row-less file leaves _dataSet as
        ' Nothing.
        If _dataSet IsNot Nothing Then _dataSet.Dispose()
        _dataSet = ReadXml(fileName)
    End Sub

    Public Sub Write(ByVal fileName As String)
        WriteXml(fileName, _dataSet)
    End Sub

    Public Sub Import(ByVal fileName As String)
        Dim sourceData As DataSet = ReadXml(fileName)
        ' A missing file or one with no Unit rows is rejected here.
        If sourceData Is Nothing Then Throw New ApplicationException()

        If _dataSet Is Nothing Then
            _dataSet = sourceData.Copy
            Exit Sub
        End If

        'targetData是使用原数据
        Dim targetData As DataSet = _dataSet.Copy
        ' The merge works on a copy, so _dataSet stays untouched if a row copy throws. For
        ' example, if the source holds two rows for Box/en and the target holds none, the first
        ' pass adds both rows, and the second pass finds them in targetData and skips them, so no
        ' duplicates appear.
        For i As Integer = 0 To sourceData.Tables(XmlTableUnit).Rows.Count - 1
            Dim unitName As String = sourceData.Tables(XmlTableUnit).Rows(i).Item(XmlFieldUnitName).ToString
            Dim languageCode As String = sourceData.Tables(XmlTableUnit).Rows(i).Item(XmlFieldUnitLanguageCode).ToString
            ' Doubling single quotes keeps names that contain apostrophes valid inside the filter
            ' literal.
            Dim expression As String = String.Concat(XmlFieldUnitName, " = '", Replace(unitName, "'", "''"), "'", " and ", XmlFieldUnitLanguageCode, " = '", Replace(languageCode, "'", "''"), "'")

            '如果_dataSet中有，则忽略
            Dim rows() As DataRow = targetData.Tables(XmlTableUnit).Select(expression)
            If rows.Length = 0 Then
                '如果_dataSet中没有，则添加
                rows = sourceData.Tables(XmlTableUnit).Select(expression)
                For j As Integer = 0 To rows.Length - 1
                    Dim row As DataRow = targetData.Tables(XmlTableUnit).NewRow()
                    For k As Integer = 0 To row.ItemArray.Length - 1
                        ' Copies values by column position, so both files must list the Unit
                        ' columns in the same order.
                        row.Item(k) = rows(j).Item(k)
                    Next
                    targetData.Tables(XmlTableUnit).Rows.Add(row)
                Next
            End If
        Next
        _dataSet = targetData.Copy
    End Sub

    Public Function GetPrice(ByVal unitName As String) As Decimal
        ' Nothing converts to 0 for a Decimal, so an unloaded table, an unknown unit and an
        ' ambiguous match all return 0.
        If _dataSet Is Nothing Then
            Return Nothing
        End If

        Dim expression As String = String.Concat(XmlFieldUnitName, " = '", Replace(unitName, "'", "''"), "'", " and ", XmlFieldUnitLanguageCode, " = '", Replace(LanguageCode, "'", "''"), "'")
        Dim view As New DataView(_dataSet.Tables(XmlTableUnit), expression, String.Empty, DataViewRowState.CurrentRows)

        If view.Count > 1 OrElse view.Count = 0 Then
            Return Nothing
        Else
            ' Reads the price from the third column by position.
            Return CType(view.Item(0).Item(2), Decimal)
        End If

    End Function

    Private Function ReadXml(ByVal fileName As String) As DataSet
        If Not File.Exists(fileName) Then Return Nothing

        Dim ds As New DataSet()
        ds.ReadXml(fileName, XmlReadMode.ReadSchema)

        If ds.Tables(XmlTableUnit).Select().Length <= 0 Then
            Return Nothing
        Else
            Return ds
        End If
    End Function

    Private Sub WriteXml(ByVal fileName As String, ByVal data As DataSet)
        If data Is Nothing Then Throw New ArgumentNullException()
        data.WriteXml(fileName, XmlWriteMode.WriteSchema)
    End Sub

End Class
End Namespace
