' Provides support types for a spreadsheet-style Sheet control. A drag payload pairs a sheet with
' the ranges being dragged, and an IComparer orders those ranges by top row. The status-strip
' helper hooks cell enter and leave events. It shows resource text looked up by form, sheet,
' column and row, and falls back to a form-wide entry. The style helper applies a font to the
' sheet and all its header and footer areas from a per-form, per-control style entry, and can
' record the current font family back into the collection.
Imports GrapeCity.Win.ElTabelle
Imports System.ComponentModel
Imports VALRIVIA.Framework.Globalization.Localizer

''' <summary>
''' Drag and Drop Event Arguments
''' </summary>
Public Class DragDropRangeEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set only through the Friend constructor, so code outside this assembly can read the payload
    ''' but never replace it.
    ''' </summary>
    Private _item As DragDropRangeItem

    Public ReadOnly Property Item As DragDropRangeItem
        Get
            Return Me._item
        End Get
    End Property

    Friend Sub New(item As DragDropRangeItem)
        MyBase.New()
        Me._item = item
    End Sub

End Class

''' <summary>
''' Signature for handlers that receive a drag-and-drop range payload.
''' </summary>
Public Delegate Sub DragDropRangeEventHandler(sender As Object, e As DragDropRangeEventArgs)

''' <summary>
''' Drag and Drop Item
''' </summary>
Public Class DragDropRangeItem
    Implements IComparer

#Region "Prop"

    Private _sheet As Sheet
    ''' <summary>
    ''' The Range property hands out this same array, so changes made through it by any consumer are
    ''' seen by all others.
    ''' </summary>
    Private _range() As Range
    ''' <summary>
    ''' ElTabelle Tabelle
    ''' </summary>
    Public ReadOnly Property Sheet As Sheet
        Get
            Return _sheet
        End Get
    End Property

    Public ReadOnly Property Range As Range()
        Get
            Return _range
        End Get
    End Property


    ''' <summary>
    ''' ctor.
    ''' </summary>
    Friend Sub New(sheet As Sheet, range As Range())
        _sheet = sheet
        _range = range
    End Sub

    ''' <summary>
    ''' Der Vergleich zweier Range-Objekte dient nur als Sortierhilfe.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim r1 As Range = CType(x, Range)
        Dim r2 As Range = CType(y, Range)
        Return (r1.TopRow - r2.TopRow)
    End Function

#End Region

End Class

''' <summary>
''' Position manager.
''' </summary>
Friend Class PositionManager
    Public Sub New()
    End Sub
    Public Sub Load(control As Sheet)
    End Sub
    Public Sub Save(control As Sheet)

    End Sub
End Class

''' <summary>
''' Status strip item manager.
''' </summary>
Public Class StatusStripManager

    ''' <summary>
    ''' The status strip of the form; StatusStripItem is one of its items.
    ''' </summary>
    Public Property StatusStrip As StatusStrip

    Private _statusStripItem As ToolStripItem

    <Description("フォーム内に格納されている ToolStripLabel コントロールを取得します。"), _
    Category("フレームワーク拡張")>
    Public Property StatusStripItem() As ToolStripItem
        Get
            Return _statusStripItem
        End Get
        Set(value As ToolStripItem)
            _statusStripItem = value
        End Set
    End Property

    Private _resource As ResourceCollection

    Public Property Resource() As ResourceCollection
        Get
            Return _resource
        End Get
        Set(value As ResourceCollection)
            _resource = value
        End Set
    End Property

    Public Sub New()
        ' Leaves both the item and the resource collection empty, so Load does nothing until both
        ' properties are assigned.
        Me.New(Nothing, Nothing)
    End Sub

    Public Sub New(statusStrip As ToolStripItem, resource As ResourceCollection)
        _statusStripItem = statusStrip
        _resource = resource
    End Sub

    Public Sub Load(control As Sheet)
        ' Without both a resource collection and a target item there is nothing to display, so no
        ' handlers are attached.
        If Object.ReferenceEquals(Resource, Nothing) Then Return
        If StatusStripItem Is Nothing Then Return
        ' Removing before adding keeps exactly one subscription per event when Load is called more
        ' than once on the same sheet.
        RemoveHandler control.EnteredCell, AddressOf OnEnteredCell
        RemoveHandler control.LeaveCell, AddressOf OnLeaveCell
        AddHandler control.EnteredCell, AddressOf OnEnteredCell
        AddHandler control.LeaveCell, AddressOf OnLeaveCell
    End Sub

    Private Sub OnEnteredCell(sender As Object, e As EventArgs)
        If Object.ReferenceEquals(Resource, Nothing) Then Return
        If StatusStripItem Is Nothing Then Return
        Dim sheet = CType(sender, Sheet)
        If Object.ReferenceEquals(sheet, Nothing) = False Then

            ' The form name is part of the lookup key, so a sheet not yet placed on a form is
            ' skipped.
            If sheet.FindForm() Is Nothing Then Return
            Dim entity As ResourceEntity
            ' The key uses the active cell's column and row as strings: column 2, row 5 gives "2"
            ' and "5". Without a match the previous text stays.
            With sheet.ActivePosition
                'セル単位
                entity = Resource.GetResourceEntity(New ResourceEntity(sheet.FindForm().Name, sheet.Name, .Column.ToString(), .Row.ToString()))
            End With

            If Object.ReferenceEquals(entity, Nothing) = False Then
                StatusStripItem.Text = entity.Text
            End If

        End If
    End Sub

    Private Sub OnLeaveCell(sender As Object, e As LeaveCellEventArgs)
        If Object.ReferenceEquals(Resource, Nothing) Then Return
        If StatusStripItem Is Nothing Then Return
        Dim sheet = CType(sender, Sheet)
        If Object.ReferenceEquals(sheet, Nothing) = False Then

            If sheet.FindForm() Is Nothing Then Return
            ' Leaving a cell switches to the form-wide entry keyed "*". If there is none, the text
            ' is cleared.
            Dim entity = Resource.GetResourceEntity(New ResourceEntity(sheet.FindForm().Name, "*"))
            If Object.ReferenceEquals(entity, Nothing) = False Then
                StatusStripItem.Text = entity.Text
            Else
                StatusStripItem.Text = String.Empty
            End If

        End If
    End Sub
End Class

''' <summary>
''' Style manager.
''' </summary>
Friend Class StyleManager

    Private _style As StyleCollection

    Public Property Style() As StyleCollection
        Get
            Return _style
        End Get
        Set(value As StyleCollection)
            _style = value
        End Set
    End Property

    Public Sub New()
        MyClass.New(Nothing)
    End Sub

    Public Sub New(style As StyleCollection)
        _style = style
    End Sub

    Public Sub Load(control As Sheet)
        ' Without a style collection the sheet keeps its current font.
        If Object.ReferenceEquals(Style, Nothing) Then Return
        ' The font family comes from the form. Size, style, unit, character set and vertical flag
        ' come from the sheet's own font.
        Dim font As New Font(
            control.FindForm().Font.Name,
            control.Font.Size,
            control.Font.Style,
            control.Font.Unit,
            control.Font.GdiCharSet,
            control.Font.GdiVerticalFont)
        Dim entity = Style.GetStyleEntity(New StyleEntity(control.FindForm().Name, control.Name))
        If Object.ReferenceEquals(entity, Nothing) = False Then
            ' Only a non-empty stored font name replaces the family. All other font attributes
            ' stay those of the sheet.
            If String.IsNullOrEmpty(entity.FontName) = False Then
                font = New Font(
                    entity.FontName,
                    control.Font.Size,
                    control.Font.Style,
                    control.Font.Unit,
                    control.Font.GdiCharSet,
                    control.Font.GdiVerticalFont)
            End If
        End If
        ' One Font instance is shared by the sheet and every corner, column and row header and
        ' footer, so they all render alike.
        control.Font = font
        control.CornerHeaders.Font = font
        control.CornerFooters.Font = font
        control.ColumnHeaders.Font = font
        control.ColumnFooters.Font = font
        control.RowHeaders.Font = font
        control.RowFooters.Font = font
    End Sub

    Public Sub Save(control As Sheet)
        ' Each call adds a new entry keyed by form and control name. Only the font family is
        ' recorded.
        Dim entity As New StyleEntity()
        entity.Window = control.FindForm().Name
        entity.Control = control.Name
        entity.FontName = control.Font.Name
        Style.Add(entity)
    End Sub
End Class
