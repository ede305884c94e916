' Edits a list of document links as a two-column sheet of name and path, with CanAdd reporting
' whether the sheet is under DocumentLimit rows. SetValue loads the rows from the links given to
' the constructor, Add and SetRow append or overwrite rows, Remove deletes the selected rows, and
' GetValues reads the sheet back into new entities. The Can properties inspect the current
' selection so callers can enable the matching commands.
Imports VALRIVIA.Framework
Imports Midarel.St.Entity
Imports ElTabelle = GrapeCity.Win.ElTabelle

Namespace Sheets

    Public Class DocumentSettingEditor
        Inherits AbstractSheets

        Public Class Columns

            ''' <summary>ファイル名称</summary>
            Public Const Name As Integer = 0

            ''' <summary>ファイルパス</summary>
            Public Const Path As Integer = 1
        End Class

        ''' <summary>
        ''' With 9 rows CanAdd is true and one more row may be added; at 10 rows it turns false. Add
        ''' itself does not check this.
        ''' </summary>
        Private Const DocumentLimit As Integer = 10

        Private _links As IEnumerable(Of DocumentLinkEntity)

        Public Sub New(baseSheet As UI.Forms.Control.SettingSheet, links As IEnumerable(Of DocumentLinkEntity))
            MyBase.New(baseSheet, Nothing)
            _links = links
        End Sub

        Public ReadOnly Property CanAdd As Boolean
            Get
                Return Me.Sheets.MaxRows < DocumentLimit
            End Get
        End Property

        Public ReadOnly Property CanEdit As Boolean
            Get
                Dim minRowIndex As Integer = Me.Sheets.GetSelectedTopRow()
                Dim maxRowIndex As Integer = Me.Sheets.GetSelectedBottomRow()
                ' True only for a single-row selection: both ends must be non-negative and equal,
                ' so a selection of rows 2 to 4 gives false.
                Return Not (minRowIndex < 0 Or maxRowIndex < 0 Or minRowIndex <> maxRowIndex)
            End Get
        End Property

        Public ReadOnly Property CanRemove As Boolean
            Get
                Dim startRowIndex As Integer = Me.Sheets.GetSelectedTopRow()
                Dim endRowIndex As Integer = Me.Sheets.GetSelectedBottomRow()
                Return Not (startRowIndex < 0 Or endRowIndex < 0)
            End Get
        End Property

        Public Sub Add(ByVal name As String, ByVal path As String)
            Me.SetRow(Me.Sheets.MaxRows, name, path)
        End Sub

        Public Overrides Sub Remove()
            Try
                Me.Sheets.BeginUpdate()
                Dim targets As ElTabelle.Range() = Me.Sheets.GetSelectedRows()
                ' Each deletion shifts later rows up by one, and movedRows subtracts the rows
                ' already removed; this holds only if ranges are handled top to bottom. Example:
                ' with rows 2 and 5 selected, row 2 goes first and the old row 5 is then found at
                ' index 4.
                Array.Sort(targets, Me)
                Dim movedRows As Integer = 0
                For Each target As ElTabelle.Range In targets
                    For rowIndex As Integer = target.TopRow To target.BottomRow
                        Dim row As ElTabelle.Row = Me.Sheets.Rows(rowIndex - movedRows)
                        Me.Sheets.RemoveRow(row.Index, 1, False)
                        movedRows += 1
                    Next
                Next
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub SetValue()
            Try
                Me.Sheets.BeginUpdate()
                Me.Sheets.MaxRows = 0
                For Each link As DocumentLinkEntity In _links
                    Me.Sheets.MaxRows += 1
                    Me.SetRow(Me.Sheets.MaxRows - 1, link.Name, link.FilePath)
                Next
                Me.Autofit()
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Sub SetRow(ByVal rowIndex As Integer, ByVal name As String, ByVal path As String)
            ' Grows the sheet until rowIndex exists. The loop bounds are fixed at entry, so with 3
            ' rows and rowIndex 5 it runs three times and leaves 6 rows; an index already inside
            ' the sheet overwrites that row.
            If rowIndex >= Me.Sheets.MaxRows Then
                For index As Integer = Me.Sheets.MaxRows To rowIndex
                    Me.Sheets.MaxRows += 1
                Next
            End If

            Me.Sheets.SetValue(Columns.Name, rowIndex, name)
            Me.Sheets.SetValue(Columns.Path, rowIndex, path)
            Me.Sheets.AutofitRowHeight(rowIndex)
        End Sub

        Public Function GetValues() As IEnumerable(Of DocumentLinkEntity)
            ' Entities are rebuilt from the cell text, so sheet edits are returned rather than the
            ' objects passed to the constructor.
            Dim links As New DocumentLinkCollection()
            For rowIndex As Integer = 0 To Me.Sheets.MaxRows - 1
                links.Add(Me.GetValue(rowIndex))
            Next
            Return links
        End Function

        Public Function GetValue(ByVal rowIndex As Integer) As DocumentLinkEntity
            Return New DocumentLinkEntity With {
                .Name = Me.Sheets.GetValue(Of String)(Columns.Name, rowIndex),
                .FilePath = Me.Sheets.GetValue(Of String)(Columns.Path, rowIndex)
            }
        End Function

    End Class

End Namespace
