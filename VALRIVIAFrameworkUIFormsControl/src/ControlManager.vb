' Moves localized texts, editor items, flags and minimum sizes between a GrapeCity ElTabelle sheet
' and a resource collection. Entries in the collection are keyed by form name, sheet name, column
' and row. Load reads entries from Resource and applies them to the sheet, its corner, column and
' row header cells, its data columns and rows, and each data cell; it then hooks the sheet's
' resize events. Save walks the same areas with the same keys and adds entries built from the
' sheet's current captions, editor texts, cell values and item lists. The overloaded GetEntity and
' SetEntity helpers handle each editor type for a column, a row or the current cell, and the cell
' overloads act on whatever cell CellPosition points at, so callers move CellPosition first. The
' resize handlers later read minimum widths and heights from Resource, which is the state that
' Load, Save and the handlers share.
Imports System.Windows.Forms
Imports VALRIVIA.Framework.Globalization



''' <summary>
''' Each resource entry is addressed by four strings: the form name returned by the sheet's
''' FindForm, the sheet name, a column key and a row key. A plain number addresses a data column or
''' row, an "H" prefix addresses a header column or row, and "*" matches a whole column, a whole row
''' or the whole sheet. For example, column header cell (2, 0) is keyed "H2", "0"; row header cell
''' (0, 1) is keyed "0", "H1"; corner cell (0, 0) is keyed "H0", "H0"; data column 3 is keyed "3",
''' "*"; and the data cell at column 3, row 5 is keyed "3", "5".
''' </summary>
Friend Class ControlManager

#Region "Properties"

    ''' <summary>
    ''' Collection that every lookup and every save goes through. When it is Nothing, Load returns
    ''' at once and both resize handlers return before doing anything.
    ''' </summary>
    Private _resource As Localizer.ResourceCollection
    ''' <summary>
    ''' Created the first time an entry carries tooltip text, then reused. A single ToolTip
    ''' therefore serves every sheet that this manager loads.
    ''' </summary>
    Private _toolTip As ToolTip
    ''' <summary>
    ''' Can be replaced after Load. The resize handlers read the current value on each event, so
    ''' assigning a different collection changes the minimum sizes they enforce without calling Load
    ''' again.
    ''' </summary>
    Public Property Resource() As VALRIVIA.Framework.Globalization.Localizer.ResourceCollection
        Get
            Return _resource
        End Get
        Set(ByVal value As VALRIVIA.Framework.Globalization.Localizer.ResourceCollection)
            _resource = value
        End Set
    End Property

#End Region


#Region "Constructor"

    ''' <summary>
    ''' Leaves Resource as Nothing, so Load changes nothing until the property is assigned.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>
    ''' Stores the collection as passed. Passing Nothing has the same effect as the parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal resource As VALRIVIA.Framework.Globalization.Localizer.ResourceCollection)
        _resource = resource
    End Sub

#End Region


#Region "Load"

    ''' <summary>
    ''' Applies the resource entries in a fixed order: first the sheet itself, then the corner,
    ''' column and row header captions, then the data columns, rows and cells, and last the resize
    ''' handlers. Every key starts with FindForm().Name, so the sheet has to be on a form before
    ''' this is called.
    ''' </summary>
    Public Sub Load(ByVal control As GrapeCity.Win.ElTabelle.Sheet)
        ' With no collection there is nothing to look up, so the sheet is left untouched,
        ' including its event handlers.
        If Resource Is Nothing Then
            Return
        End If
        Try
            ' Redraw, AutoCalculate and TransformEditor stay off while many captions, editors and
            ' cell values change. The Finally block turns all three back on even when a lookup or
            ' an assignment throws.
            control.Redraw = False
            control.AutoCalculate = False
            control.TransformEditor = False

            With Me
                ' This is the sheet-level entry, keyed only by form name and sheet name. Text,
                ' ToolTipText, Enabled and Visible are each applied only when the entry sets them,
                ' so any value the entry leaves unset keeps the designer's setting.
                Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm().Name, control.Name))
                If Not entity Is Nothing Then
                    If Not entity.Text Is Nothing Then
                        control.Text = entity.Text
                    End If
                    If Not entity.ToolTipText Is Nothing Then
                        If _toolTip Is Nothing Then
                            _toolTip = New ToolTip()
                        End If
                        ' The tooltip is attached to the sheet as a whole, not to a single cell.
                        _toolTip.SetToolTip(control, entity.ToolTipText)
                    End If
                    If entity.Enabled.HasValue Then
                        control.Enabled = entity.Enabled.Value
                    End If
                    If entity.Visible.HasValue Then
                        control.Visible = entity.Visible.Value
                    End If
                End If
            End With
            ' Corner header captions carry the "H" prefix on both keys. A found entry overwrites
            ' the caption with its Text, and a missing entry keeps the current caption. For a
            ' corner of one column and one row, only the key "H0", "H0" is tried.
            For c As Integer = 0 To control.CornerHeaders.MaxColumns - 1
                For r As Integer = 0 To control.CornerHeaders.MaxRows - 1
                    Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, String.Format("H{0}", c), String.Format("H{0}", r)))
                    If Not entity Is Nothing Then
                        control.CornerHeaders(c, r).Caption = entity.Text
                    End If
                Next
            Next
            ' In column header cells, the column index gets the "H" prefix and the header row
            ' index stays plain, which matches the keys Save writes. For example, column 4 in
            ' header row 1 is looked up as "H4", "1".
            For c As Integer = 0 To control.ColumnHeaders.MaxColumns - 1
                For r As Integer = 0 To control.ColumnHeaders.MaxRows - 1
                    Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, String.Format("H{0}", c), String.Format("{0}", r)))
                    If Not entity Is Nothing Then
                        control.ColumnHeaders(c, r).Caption = entity.Text
                    End If
                Next
            Next
            ' Row header cells mirror the column headers: the column index stays plain and the row
            ' index gets the "H" prefix. For example, header column 0 in row 7 is looked up as
            ' "0", "H7".
            For c As Integer = 0 To control.RowHeaders.MaxColumns - 1
                For r As Integer = 0 To control.RowHeaders.MaxRows - 1
                    Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, String.Format("{0}", c), String.Format("H{0}", r)))
                    If Not entity Is Nothing Then
                        control.RowHeaders(c, r).Caption = entity.Text
                    End If
                Next
            Next
            ' Data columns are keyed "{c}", "*". SetEntity applies the entry's Enabled and Visible
            ' values to the column and updates the column's editor from the same entry.
            For c As Integer = 0 To control.MaxColumns - 1
                Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, String.Format("{0}", c), "*"))
                SetEntity(control.Columns(c), entity)
                If Not entity Is Nothing Then
                    If entity.Enabled.HasValue Then
                        control.Columns(c).Enabled = entity.Enabled.Value
                    End If
                    If entity.Visible.HasValue Then
                        ' Visible in the resource maps to the inverse of the column's Hidden flag,
                        ' so Visible False hides the column.
                        control.Columns(c).Hidden = Not entity.Visible.Value
                    End If
                End If
                ' The row and cell pass is nested inside the column loop, so each row entry is
                ' looked up and applied once for every data column. With 3 columns and 4 rows,
                ' that is 12 row lookups and 12 cell lookups. When MaxColumns is 0, no row or cell
                ' entry is applied at all.
                For r As Integer = 0 To control.MaxRows - 1
                    ' Row-wide entries are keyed "*", "{r}". The result overwrites the column's
                    ' entity in the shared variable; the column's entry is no longer used at this
                    ' point.
                    entity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, "*", String.Format("{0}", r)))
                    SetEntity(control.Rows(r), entity)
                    If Not entity Is Nothing Then
                        If entity.Enabled.HasValue Then
                            control.Rows(r).Enabled = entity.Enabled.Value
                        End If
                        If entity.Visible.HasValue Then
                            control.Rows(r).Hidden = Not entity.Visible.Value
                        End If
                    End If
                    ' The cell entry is keyed by column and row, for example "3", "5" for column
                    ' 3, row 5.
                    entity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, String.Format("{0}", c), String.Format("{0}", r)))
                    ' The sheet overload of SetEntity works on the current cell through
                    ' CellEditor, CellValue and CellEnabled. CellPosition must therefore point at
                    ' (c, r) before the call, or the entry would land on whichever cell was
                    ' current.
                    control.CellPosition = New GrapeCity.Win.ElTabelle.Position(c, r)
                    SetEntity(control, entity)
                Next
            Next

            ' The handlers are attached only after all texts were applied without error, and only
            ' when Resource is set. Each call to Load first removes the handlers attached before, so
            ' every resize handler runs once.
            RemoveHandler control.ColumnHeadersRowHeightChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnColumnHeadersRowHeightChanged)
            RemoveHandler control.ColumnWidthChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnColumnWidthChanged)
            RemoveHandler control.RowHeadersColumnWidthChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnRowHeadersColumnWidthChanged)
            RemoveHandler control.RowHeightChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnRowHeightChanged)
            AddHandler control.ColumnHeadersRowHeightChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnColumnHeadersRowHeightChanged)
            AddHandler control.ColumnWidthChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnColumnWidthChanged)
            AddHandler control.RowHeadersColumnWidthChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnRowHeadersColumnWidthChanged)
            AddHandler control.RowHeightChanged, New GrapeCity.Win.ElTabelle.ResizedEventHandler(AddressOf OnRowHeightChanged)
        Catch ex As Exception
            ' Rethrowing keeps the original exception and stack trace, and the Finally block still
            ' restores the sheet's three flags.
            Throw
        Finally
            ' The flags are restored in the reverse of the order they were turned off, with Redraw
            ' last, so any repaint happens after the other two are back on.
            control.TransformEditor = True
            control.AutoCalculate = True
            control.Redraw = True
        End Try
    End Sub

#End Region


#Region "Save"

    ''' <summary>
    ''' Writes the sheet's current texts back into Resource under the same keys that Load reads.
    ''' Header captions are written first, then column, row and cell entries. The method leaves
    ''' CellPosition on the last cell it visited.
    ''' </summary>
    Public Sub Save(ByVal control As GrapeCity.Win.ElTabelle.Sheet)
        Try
            ' Only non-empty captions are written. An empty or Nothing caption produces no entry,
            ' so a later Load finds nothing for that header cell and keeps its caption.
            For c As Integer = 0 To control.CornerHeaders.MaxColumns - 1
                For r As Integer = 0 To control.CornerHeaders.MaxRows - 1
                    Dim text As String = control.CornerHeaders(c, r).Caption
                    If Not String.IsNullOrEmpty(text) Then
                        ' Each entry is a new object filled field by field, so no two entries
                        ' added here share an instance.
                        Dim entity As Localizer.ResourceEntity = New Localizer.ResourceEntity()
                        entity.Window = control.FindForm.Name
                        entity.Control = control.Name
                        entity.Column = String.Format("H{0}", c)
                        entity.Row = String.Format("H{0}", r)
                        entity.Text = text
                        Resource.Add(entity)
                    End If
                Next
            Next
            ' The keys mirror Load: "H{c}" for the column and a plain "{r}" for the header row.
            For c As Integer = 0 To control.ColumnHeaders.MaxColumns - 1
                For r As Integer = 0 To control.ColumnHeaders.MaxRows - 1
                    Dim text As String = control.ColumnHeaders(c, r).Caption
                    If Not String.IsNullOrEmpty(text) Then
                        Dim entity As Localizer.ResourceEntity = New Localizer.ResourceEntity()
                        entity.Window = control.FindForm.Name
                        entity.Control = control.Name
                        entity.Column = String.Format("H{0}", c)
                        entity.Row = String.Format("{0}", r)
                        entity.Text = text
                        Resource.Add(entity)
                    End If
                Next
            Next
            ' For row headers, the column key stays plain and the row key is "H{r}".
            For c As Integer = 0 To control.RowHeaders.MaxColumns - 1
                For r As Integer = 0 To control.RowHeaders.MaxRows - 1
                    Dim text As String = control.RowHeaders(c, r).Caption
                    If Not String.IsNullOrEmpty(text) Then
                        Dim entity As Localizer.ResourceEntity = New Localizer.ResourceEntity()
                        entity.Window = control.FindForm.Name
                        entity.Control = control.Name
                        entity.Column = String.Format("{0}", c)
                        entity.Row = String.Format("H{0}", r)
                        entity.Text = text
                        Resource.Add(entity)
                    End If
                Next
            Next
            ' GetEntity returns Nothing for text, number, date and mask editors, and for any
            ' editor type it does not list, so those columns add no column entry. A returned entry
            ' is added only when its Text is non-empty or its Items list is not Nothing.
            For c As Integer = 0 To control.MaxColumns - 1
                Dim entity As Localizer.ResourceEntity = GetEntity(control.Columns(c))
                If Not entity Is Nothing Then
                    If Not String.IsNullOrEmpty(entity.Text) OrElse entity.Items IsNot Nothing Then
                        entity.Window = control.FindForm.Name
                        entity.Control = control.Name
                        entity.Column = String.Format("{0}", c)
                        ' Row "*" marks the entry as column-wide. This is the same key that Load
                        ' and GetMinimumWidth read for a column.
                        entity.Row = "*"
                        Resource.Add(entity)
                    End If
                End If
                ' As in Load, this loop is nested, so the "*", "{r}" entry for each row is built
                ' and added once per data column, MaxColumns times in all.
                For r As Integer = 0 To control.MaxRows - 1
                    entity = GetEntity(control.Rows(r))
                    If Not entity Is Nothing Then
                        If Not String.IsNullOrEmpty(entity.Text) OrElse entity.Items IsNot Nothing Then
                            entity.Window = control.FindForm.Name
                            entity.Control = control.Name
                            entity.Column = "*"
                            entity.Row = String.Format("{0}", r)
                            Resource.Add(entity)
                        End If
                    End If
                    ' The sheet overload of GetEntity reads the current cell, so CellPosition
                    ' moves to (c, r) first.
                    control.CellPosition = New GrapeCity.Win.ElTabelle.Position(c, r)
                    ' Text, number, date and mask cells return their CellValue as Text, so each
                    ' such cell is written at least whenever that text is non-empty.
                    entity = GetEntity(control)
                    If Not entity Is Nothing Then
                        If Not String.IsNullOrEmpty(entity.Text) OrElse entity.Items IsNot Nothing Then
                            entity.Window = control.FindForm.Name
                            entity.Control = control.Name
                            entity.Column = String.Format("{0}", c)
                            entity.Row = String.Format("{0}", r)
                            Resource.Add(entity)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Builds an entry with no key fields from a column's editor; Save fills in the four key fields
    ''' afterwards. Label, link label, button and check box editors contribute their Text. Combo box
    ''' and radio group editors contribute each string item as Content, and the superior combo
    ''' editor contributes Content, Description and Value for each item. Text, number, date and mask
    ''' editors, and any type not listed, give Nothing.
    ''' </summary>
    Private Function GetEntity(ByVal column As GrapeCity.Win.ElTabelle.Column) As Localizer.ResourceEntity
        Dim entity As Localizer.ResourceEntity = Nothing
        If TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.TextEditor)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.DateEditor)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            ' Items are first collected into a separate list, then appended to the entry's own
            ' Items list. AddRange is called on entity.Items right after the constructor runs, so
            ' this code relies on the constructor providing that list.
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            ' Superior combo items keep all three parts, so SetEntity can rebuild ComboItems with
            ' the same Content, Description and Value.
            For Each item As GrapeCity.Win.ElTabelle.Editors.ComboItem In editor.Items
                items.Add(New Localizer.ResourceItem(item.Content, item.Description, item.Value))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(column.Editor, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        End If
        Return entity
    End Function

    ''' <summary>
    ''' Applies the same mapping as the column overload, but to a row's editor, so row entries and
    ''' column entries have the same shape.
    ''' </summary>
    Private Function GetEntity(ByVal row As GrapeCity.Win.ElTabelle.Row) As Localizer.ResourceEntity
        Dim entity As Localizer.ResourceEntity = Nothing
        If TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.TextEditor)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.DateEditor)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As GrapeCity.Win.ElTabelle.Editors.ComboItem In editor.Items
                items.Add(New Localizer.ResourceItem(item.Content, item.Description, item.Value))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(row.Editor, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        End If
        Return entity
    End Function

    ''' <summary>
    ''' Reads the cell that CellPosition points at. Unlike the column and row overloads, text,
    ''' number, date and mask cells yield an entry whose Text is CellValue converted with CStr, so
    ''' the cell's value is saved rather than an editor property. The other editor types are handled
    ''' as in the column overload.
    ''' </summary>
    Private Function GetEntity(ByVal control As GrapeCity.Win.ElTabelle.Sheet) As Localizer.ResourceEntity
        Dim entity As Localizer.ResourceEntity = Nothing
        If TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.TextEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = CStr(control.CellValue)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = CStr(control.CellValue)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.DateEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = CStr(control.CellValue)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = CStr(control.CellValue)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As GrapeCity.Win.ElTabelle.Editors.ComboItem In editor.Items
                items.Add(New Localizer.ResourceItem(item.Content, item.Description, item.Value))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            entity = New Localizer.ResourceEntity()
            entity.Text = editor.Text
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(control.CellEditor, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            Dim items As List(Of Localizer.ResourceItem) = New List(Of Localizer.ResourceItem)()
            For Each item As String In editor.Items
                items.Add(New Localizer.ResourceItem(item))
            Next
            entity = New Localizer.ResourceEntity()
            entity.Items.AddRange(items)
        End If
        Return entity
    End Function


    ''' <summary>
    ''' Applies a column entry. Enabled and Visible are set first; the editor settings are then made
    ''' on a clone of the column's editor, and the clone is assigned back only when an entry exists.
    ''' With entity Nothing, the column and its editor are left unchanged. Because the clone is
    ''' reassigned, the change applies to this column's editor rather than to an instance that other
    ''' columns or cells might share.
    ''' </summary>
    Private Sub SetEntity(ByVal column As GrapeCity.Win.ElTabelle.Column, ByVal entity As Localizer.ResourceEntity)
        If Not entity Is Nothing Then
            If entity.Enabled.HasValue Then
                column.Enabled = entity.Enabled.Value
            End If
            If entity.Visible.HasValue Then
                column.Hidden = Not entity.Visible.Value
            End If
        End If
        ' Text editors take MaxLength and LengthAsByte, each only when the entry sets it.
        If TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.TextEditor)
            If Not entity Is Nothing Then
                If entity.MaxLength.HasValue Then
                    editor.MaxLength = entity.MaxLength.Value
                End If
                If entity.LengthAsByte.HasValue Then
                    editor.LengthAsByte = entity.LengthAsByte.Value
                End If
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.DateEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            If Not entity Is Nothing Then
                ' For label, link label, button and check box editors, an existing entry replaces
                ' the editor's Text with entity.Text, whether or not the entry sets a text.
                editor.Text = entity.Text
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            If Not entity Is Nothing Then
                If entity.MaxLength.HasValue Then
                    editor.MaxLength = entity.MaxLength.Value
                End If
                If entity.LengthAsByte.HasValue Then
                    editor.LengthAsByte = entity.LengthAsByte.Value
                End If
                ' Items replace the editor's list only when the entry has at least one item; an
                ' empty or missing list keeps the designer's items. Plain combo boxes store
                ' strings, so only Content is copied and Description and Value are not used.
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        ' Each resource item becomes a ComboItem carrying Content, Description and
                        ' Value. Enabled and Visible are copied only when the item sets them;
                        ' otherwise the ComboItem keeps its own defaults. For example, an item
                        ' with Visible False and no Enabled value is added hidden, with its
                        ' Enabled state unchanged from the default.
                        Dim items As List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem) = New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)()
                        For Each item As Localizer.ResourceItem In entity.Items
                            Dim comboItem As GrapeCity.Win.ElTabelle.Editors.ComboItem = New GrapeCity.Win.ElTabelle.Editors.ComboItem(0, Nothing, item.Content, item.Description, item.Value)
                            If item.Enabled.HasValue Then
                                comboItem.Enabled = item.Enabled.Value
                            End If
                            If item.Visible.HasValue Then
                                comboItem.Visible = item.Visible.Value
                            End If
                            items.Add(comboItem)
                        Next
                        ' The old items are cleared only after every new ComboItem has been built,
                        ' and the whole list is then added in one AddRange call.
                        editor.Items.Clear()
                        editor.Items.AddRange(items.ToArray)
                    End If
                End If
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                column.Editor = editor
            End If
        ElseIf TypeOf column.Editor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(column.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                column.Editor = editor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row counterpart of the column overload. Its combo box branch only replaces the items and
    ''' does not apply MaxLength or LengthAsByte, and its text editor branch changes nothing on the
    ''' row.
    ''' </summary>
    Private Sub SetEntity(ByVal row As GrapeCity.Win.ElTabelle.Row, ByVal entity As Localizer.ResourceEntity)
        If Not entity Is Nothing Then
            If entity.Enabled.HasValue Then
                row.Enabled = entity.Enabled.Value
            End If
            If entity.Visible.HasValue Then
                row.Hidden = Not entity.Visible.Value
            End If
        End If
        If TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.TextEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.DateEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
            If Not entity Is Nothing Then
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        Dim items As List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem) = New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)()
                        For Each item As Localizer.ResourceItem In entity.Items
                            Dim comboItem As GrapeCity.Win.ElTabelle.Editors.ComboItem = New GrapeCity.Win.ElTabelle.Editors.ComboItem(0, Nothing, item.Content, item.Description, item.Value)
                            If item.Enabled.HasValue Then
                                comboItem.Enabled = item.Enabled.Value
                            End If
                            If item.Visible.HasValue Then
                                comboItem.Visible = item.Visible.Value
                            End If
                            items.Add(comboItem)
                        Next
                        editor.Items.Clear()
                        editor.Items.AddRange(items.ToArray)
                    End If
                End If
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                row.Editor = editor
            End If
        ElseIf TypeOf row.Editor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(row.Editor.Clone, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                row.Editor = editor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a cell entry to the cell at CellPosition. Enabled is the only flag applied here,
    ''' through CellEnabled; Visible has no effect at cell level. Text, number, date and mask cells
    ''' receive entity.Text as their value, while label, link label, button and check box editors
    ''' receive it as editor Text.
    ''' </summary>
    Private Sub SetEntity(ByVal control As GrapeCity.Win.ElTabelle.Sheet, ByVal entity As Localizer.ResourceEntity)
        If Not entity Is Nothing Then
            If entity.Enabled.HasValue Then
                control.CellEnabled = entity.Enabled.Value
            End If
        End If

        If TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.TextEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.TextEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.TextEditor)
            If Not entity Is Nothing Then
                control.CellValue = entity.Text
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.NumberEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.NumberEditor)
            If Not entity Is Nothing Then
                control.CellValue = entity.Text
            End If
            ' The number editor is reassigned even when there is no entry. Every number cell that
            ' Load visits therefore gets the decimal and group separators of the culture active at
            ' load time.
            SetNumberEditor(editor)
            control.CellEditor = editor
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.DateEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.DateEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.DateEditor)
            If Not entity Is Nothing Then
                control.CellValue = entity.Text
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.MaskEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.MaskEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.MaskEditor)
            If Not entity Is Nothing Then
                control.CellValue = entity.Text
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.LabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LabelEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.LabelEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.LinkLabelEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ButtonEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.ButtonEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.SuperiorComboEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        Dim items As List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem) = New List(Of GrapeCity.Win.ElTabelle.Editors.ComboItem)()
                        For Each item As Localizer.ResourceItem In entity.Items
                            Dim comboItem As GrapeCity.Win.ElTabelle.Editors.ComboItem = New GrapeCity.Win.ElTabelle.Editors.ComboItem(0, Nothing, item.Content, item.Description, item.Value)
                            If item.Enabled.HasValue Then
                                comboItem.Enabled = item.Enabled.Value
                            End If
                            If item.Visible.HasValue Then
                                comboItem.Visible = item.Visible.Value
                            End If
                            items.Add(comboItem)
                        Next
                        editor.Items.Clear()
                        editor.Items.AddRange(items.ToArray)
                    End If
                End If
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.CheckBoxEditor)
            If Not entity Is Nothing Then
                editor.Text = entity.Text
                control.CellEditor = editor
            End If
        ElseIf TypeOf control.CellEditor Is GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor Then
            Dim editor As GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor = DirectCast(control.CellEditor.Clone, GrapeCity.Win.ElTabelle.Editors.RadioGroupEditor)
            If Not entity Is Nothing Then
                If Not entity.Items Is Nothing Then
                    If entity.Items.Count > 0 Then
                        editor.Items.Clear()
                        For Each item As Localizer.ResourceItem In entity.Items
                            editor.Items.Add(item.Content)
                        Next
                    End If
                End If
                control.CellEditor = editor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the first character of the current culture's decimal separator and group separator
    ''' onto the editor. For example, under en-US the editor gets '.' and ','; under de-DE it gets
    ''' ',' and '.'. A separator longer than one character is cut to its first character.
    ''' </summary>
    Private Sub SetNumberEditor(ByVal editor As GrapeCity.Win.ElTabelle.Editors.NumberEditor)
        Dim nfi As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
        Dim decimalSeparator() As Char = nfi.NumberDecimalSeparator.ToCharArray
        editor.DecimalPoint = decimalSeparator(0)
        Dim groupSeparator() As Char = nfi.NumberGroupSeparator.ToCharArray
        editor.Separator = groupSeparator(0)
    End Sub

#End Region


    Private Sub OnColumnHeadersRowHeightChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ResizedEventArgs)
    End Sub

    ''' <summary>
    ''' Keeps each resized column at least as wide as its minimum width from Resource. The event's
    ''' span covers Count columns starting at Start, all resized to Size. For example, Start 2,
    ''' Count 3 and Size 40 with a MinimumWidth of 60 sets columns 2, 3 and 4 back to 60. If setting
    ''' Width raises the event again, the new size equals the minimum, so the check fails and
    ''' nothing more changes.
    ''' </summary>
    Private Sub OnColumnWidthChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ResizedEventArgs)
        ' Resource can be set to Nothing after Load has attached this handler, so it is checked on
        ' every event.
        If Resource Is Nothing Then
            Return
        End If
        Dim tabelle As GrapeCity.Win.ElTabelle.Sheet = DirectCast(sender, GrapeCity.Win.ElTabelle.Sheet)
        If tabelle IsNot Nothing Then
            ' Every key needs the form name, and a sheet that is not on a form has none, so no
            ' minimum is enforced.
            If tabelle.FindForm Is Nothing Then
                Return
            End If
            For i As Integer = e.SpanSize.Start To e.SpanSize.Start + e.SpanSize.Count - 1
                Dim width As Integer = GetMinimumWidth(tabelle, String.Format("{0}", i))
                ' GetMinimumWidth returns -1 when no minimum is set, and no non-negative size is
                ' below -1, so columns without a minimum keep the width the user chose.
                If e.SpanSize.Size < width Then
                    tabelle.Columns(i).Width = width
                End If
            Next
        End If
    End Sub

    Private Sub OnRowHeadersColumnWidthChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ResizedEventArgs)
    End Sub

    ''' <summary>
    ''' Applies the same rule to rows: each row in the span is raised back to its MinimumHeight when
    ''' the new height is smaller. For example, Start 0, Count 1 and Size 10 with a MinimumHeight of
    ''' 18 sets row 0 to 18, while a row with no minimum keeps height 10.
    ''' </summary>
    Private Sub OnRowHeightChanged(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ResizedEventArgs)
        If Resource Is Nothing Then
            Return
        End If

        Dim tabelle As GrapeCity.Win.ElTabelle.Sheet = DirectCast(sender, GrapeCity.Win.ElTabelle.Sheet)
        If Not tabelle Is Nothing Then
            If tabelle.FindForm Is Nothing Then
                Return
            End If
            For i As Integer = e.SpanSize.Start To e.SpanSize.Start + e.SpanSize.Count - 1
                Dim height As Integer = GetMinimumHeight(tabelle, String.Format("{0}", i))
                If e.SpanSize.Size < height Then
                    tabelle.Rows(i).Height = height
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Looks up one column's minimum width: first the column-wide entry "{c}", "*", then the
    ''' sheet-wide entry "*", "*". The fallback is tried only when the column entry is missing, not
    ''' when it exists without a MinimumWidth. So if "3", "*" holds only a Text, column 3 gets -1
    ''' even when "*", "*" sets a minimum. A result of -1 means no minimum.
    ''' </summary>
    Private Function GetMinimumWidth(ByVal control As GrapeCity.Win.ElTabelle.Sheet, ByVal columnIndex As String) As Integer
        Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, columnIndex, "*"))
        If entity Is Nothing Then
            entity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, "*", "*"))
        End If
        If Not entity Is Nothing Then
            If entity.MinimumWidth.HasValue Then
                Return entity.MinimumWidth.Value
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Height counterpart of GetMinimumWidth: the row-wide entry "*", "{r}" is tried first, then
    ''' "*", "*". The same fallback rule applies, and -1 again means no minimum.
    ''' </summary>
    Private Function GetMinimumHeight(ByVal control As GrapeCity.Win.ElTabelle.Sheet, ByVal rowIndex As String) As Integer
        Dim entity As Localizer.ResourceEntity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, "*", rowIndex))
        If entity Is Nothing Then
            entity = Resource.GetResourceEntity(New Localizer.ResourceEntity(control.FindForm.Name, control.Name, "*", "*"))
        End If
        If Not entity Is Nothing Then
            If entity.MinimumHeight.HasValue Then
                Return entity.MinimumHeight.Value
            End If
        End If
        Return -1
    End Function

End Class
