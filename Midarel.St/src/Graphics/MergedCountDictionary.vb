' Groups designs by ID, layer and top position, and records every column index added under each
' group. For each group it also keeps the first design seen, for use when output is built.
Imports Midarel.St.Entity

Namespace Graphics

    Public Class MergedCountDictionary

        ''' <summary>
        ''' A multimap holds every column index added for a key, including repeats.
        ''' </summary>
        Private _countDictionary As New VALRIVIA.Framework.Collections.GenericMultiMap(Of String, Integer)
        Private _designDictionary As New Dictionary(Of String, DesignEntity)

        Default Public ReadOnly Property Counts(ByVal design As DesignEntity) As IEnumerable(Of Integer)
            Get
                Return _countDictionary.Item(GetKey(design))
            End Get
        End Property

        Public Sub Add(ByVal design As DesignEntity, ByVal columnIndex As Integer)

            Dim key As String = GetKey(design)

            _countDictionary.Add(key, columnIndex)

            If (Not _designDictionary.ContainsKey(key)) Then
                _designDictionary.Add(key, design)
            End If

        End Sub

        Public Function Exists(ByVal design As DesignEntity) As Boolean
            Return _countDictionary.ContainsKey(GetKey(design))
        End Function

        Public Function Designs() As IEnumerable(Of DesignEntity)
            Return _designDictionary.Values
        End Function

        Private Function GetKey(ByVal design As DesignEntity) As String
            ' Designs that match on ID, Layer and Top share one entry, even when they differ in
            ' other ways.
            Return String.Format("{0}_{1}_{2}", design.ID, design.Layer, design.Top)
        End Function

    End Class

End Namespace
