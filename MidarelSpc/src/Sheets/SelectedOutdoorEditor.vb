' Keeps a sorted one-column list of ComparablePair rows, with each row's Tag holding its pair. Add
' and Remove copy the current Tags, change that list and rewrite every row through SetModel, which
' re-sorts it. GetAllModels and GetSelectedModels read the Tags back, so they depend on rows
' having been written by SetModel.
Namespace Sheets
    Public Class SelectedOutdoorEditor
        Inherits AbstractSheets

#Region "Enums"

        Public Enum Columns
            Name
        End Enum

#End Region

        Public Sub New(ByVal baseSheet As VALRIVIA.Framework.UI.Forms.Control.BasicSheet)
            MyBase.New(baseSheet)
        End Sub

#Region "Properties"

        Public ReadOnly Property CanRemove() As Boolean
            Get
                ' True when any row is selected, which tells callers whether Remove has anything
                ' to act on.
                Return Me.Sheets.GetSelectedRows().Length <> 0
            End Get
        End Property

#End Region

#Region "Methods"

        Public Overloads Sub Add(ByVal models As IEnumerable(Of ComparablePair))
            Try
                Me.Sheets.BeginUpdate()
                ' Existing rows are kept and the new pairs appended; duplicates are not filtered,
                ' so adding the same pair twice gives two rows.
                Dim result As List(Of ComparablePair) = New List(Of ComparablePair)(GetAllModels())

                result.AddRange(models)
                SetModel(result)
            Finally
                ' Row heights are refit in Finally before EndUpdate, so this happens even if the
                ' rebuild fails.
                AutofitRowHeight()
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub Remove()
            Try
                Me.Sheets.BeginUpdate()
                Dim result As List(Of ComparablePair) = New List(Of ComparablePair)(GetAllModels())

                ' Each selected Tag removes the first list entry holding the same object, so pairs
                ' that are only equal by name are left in place.
                For Each model As ComparablePair In GetSelectedModels()
                    For modelIndex As Integer = 0 To result.Count - 1
                        If result(modelIndex) Is model Then
                            result.RemoveAt(modelIndex)
                            Exit For
                        End If
                    Next
                Next
                SetModel(result)
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

#Region "Private"

        Public Function GetAllModels() As IEnumerable(Of ComparablePair)
            Dim result As New List(Of ComparablePair)

            For rowIndex As Integer = 0 To Me.Sheets.MaxRows - 1
                result.Add(Me.Sheets.Rows(rowIndex).Tag)
            Next
            Return result
        End Function

        Public Function GetSelectedModels() As IEnumerable(Of ComparablePair)
            Dim result As New List(Of ComparablePair)
            Dim checkedIndecies As New List(Of Integer)

            ' Overlapping selected ranges are merged by checkedIndecies, so each selected row is
            ' returned once, in selection order.
            For Each viewRange As GrapeCity.Win.ElTabelle.Range In Me.Sheets.GetSelectedRows
                For rowIndex As Integer = viewRange.TopRow To viewRange.BottomRow
                    If Not (checkedIndecies.Contains(rowIndex)) Then
                        checkedIndecies.Add(rowIndex)
                        result.Add(Me.Sheets.Rows(rowIndex).Tag)
                    End If
                Next
            Next
            Return result
        End Function

        Private Sub SetModel(ByVal models As List(Of ComparablePair))
            models.Sort()
            ' Sizing to the list count drops surplus old rows; an empty list leaves the sheet
            ' empty.
            Me.Sheets.MaxRows = models.Count

            For rowIndex As Integer = 0 To models.Count - 1
                Dim model As ComparablePair = models(rowIndex)

                Me.Sheets.SetValue(Columns.Name, rowIndex, model.NewName)
                ' The Tag is what GetAllModels and GetSelectedModels read back on the next Add or
                ' Remove.
                Me.Sheets.Rows(rowIndex).Tag = model
            Next
        End Sub

#End Region

#End Region

    End Class
End Namespace
