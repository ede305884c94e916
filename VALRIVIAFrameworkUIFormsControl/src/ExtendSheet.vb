' Extends the ElTabelle grid with a sheet base class that sorts by the clicked column header, can
' cancel editor drop-downs, and lets selected rows be dragged from one sheet onto another. A
' header click picks or flips the sort key and order kept in the auto-properties. Sort then builds
' one SortItem from them and hands it to the base sort, with a ColumnCompare as the comparer. The
' mouse handlers share a remembered mouse-down point as drag state, and the drop target raises
' DragDropRange with the DragDropRangeItem the source sheet built. BasicSheet adds cloning through
' a Save/Load round trip, and ColumnCompare orders cell values with Nothing last.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.ElTabelle
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Design
Imports GrapeCity.Win.BaseGrid
Imports VALRIVIA.Framework.Common
Imports VALRIVIA.Framework.Common.Utility
Imports System.Diagnostics

#Region "AbstractSheet"

'' <summary>
'' シート
'' </summary>
'' <remarks>
'' </remarks>
<ToolboxBitmap(GetType(GrapeCity.Win.ElTabelle.Sheet))> _
 Public MustInherit Class AbstractSheet
    Inherits GrapeCity.Win.ElTabelle.Sheet

#Region "properties"

    ''' <summary>
    ''' 並び替えを行うかどうかを示す値を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("フレームワーク拡張")> _
    <Description("並び替えを行うかどうかを示す値を取得または設定します。")> _
    Public Property SortEnabled() As Boolean = True

    ''' <summary>
    ''' 並び替えの基準となる列の列番号を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("フレームワーク拡張")> _
    <Description("並び替えの基準となる列の列番号を取得または設定します。")> _
    Public Property SortKey() As Integer = -1

    ''' <summary>
    ''' 並び替えの方向を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("フレームワーク拡張")> _
    <Description("並び替えの方向を取得または設定します。")> _
    Public Property SortKeyOrder() As GrapeCity.Win.ElTabelle.SortOrder

    ''' <summary>
    ''' Sort puts this comparer into its SortItem. It defaults to a case-sensitive ColumnCompare
    ''' created for each sheet.
    ''' </summary>
    <Category("フレームワーク拡張")> _
    <Browsable(False)> _
    Public Property SortKeyCompare() As IComparer = New ColumnCompare

    ''' <summary>
    ''' Switch for dragging row ranges. While it is False, the mouse, drag-enter and drop overrides
    ''' below add nothing to the base behaviour.
    ''' </summary>
    <Category("フレームワーク拡張")> _
    <DescriptionAttribute("")> _
    Public Property AllowDragDropRange() As Boolean = False

    ''' <summary>
    ''' Designer-serialized list exposed read-only, so callers change its contents rather than
    ''' replace the list.
    ''' </summary>
    <Category("フレームワーク拡張")> _
    <DescriptionAttribute("")> _
    <XmlArrayItem(GetType(GrapeCity.Win.ElTabelle.SheetArea))> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property DragDropStartArea() As List(Of GrapeCity.Win.ElTabelle.SheetArea)
        Get
            Return _dragDropStartArea
        End Get
    End Property

    ''' <summary>
    ''' Backing delegate for the custom DragDropRange event. OnDragDrop checks it for Nothing, so
    ''' the event is raised only when a handler is attached.
    ''' </summary>
    Private _dragDropRange As DragDropRangeEventHandler

    Public Custom Event DragDropRange As DragDropRangeEventHandler
        AddHandler(ByVal value As DragDropRangeEventHandler)
            ' Combine returns a new multicast delegate, so each AddHandler appends one invocation,
            ' and adding the same handler twice makes it run twice.
            _dragDropRange = DirectCast([Delegate].Combine(_dragDropRange, value), DragDropRangeEventHandler)
        End AddHandler
        RemoveHandler(ByVal value As DragDropRangeEventHandler)
            ' Remove drops the last matching invocation, and the field becomes Nothing once the
            ' last handler is gone.
            _dragDropRange = DirectCast([Delegate].Remove(_dragDropRange, value), DragDropRangeEventHandler)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As DragDropRangeEventArgs)
            ' Invoke on Nothing would throw, so raising with no handlers attached does nothing.
            If _dragDropRange IsNot Nothing Then
                _dragDropRange.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

#End Region

#Region "constructor"

    Public Sub New()
        MyBase.New()
        ' Wires header clicks to the sort toggle for every sheet, so subclasses get header sorting
        ' without extra wiring; SortEnabled turns it off.
        AddHandler ColumnHeaders.HeaderClick, AddressOf ColumnHeaderClick
    End Sub

#End Region

#Region "method"

    ''' <summary>
    ''' ドロップダウンウィンドウの表示を行うかどうかを示す値を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    <Category("フレームワーク拡張")> _
    <Description("ドロップダウンウィンドウの表示を行うかどうかを示す値を取得または設定します。")> _
    Public Property AllowDropDown() As Boolean = True

    ''' <summary>
    ''' 列ヘッダのクリックが行われたときに発生します
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub ColumnHeaderClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.ClickEventArgs)
        ' With sorting disabled, the click leaves SortKey and SortKeyOrder untouched.
        If Not SortEnabled Then
            Return
        End If
        ' Reads the auto-property backing fields directly. A new column starts ascending and a
        ' repeat click on the same column flips the order, so clicks on columns 2, 2, 3 give 2
        ' ascending, 2 descending, 3 ascending.
        If _sortKey = -1 OrElse _sortKey <> e.Column Then
            SortKey = e.Column
            SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Else
            If _sortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending Then
                SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Descending
            Else
                SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
            End If
        End If
        ' The header merge blocks are captured before unmerging, so the Finally block can restore
        ' exactly the same merges whether or not the sort succeeds.
        Dim mergeRange() As GrapeCity.Win.ElTabelle.Range = ColumnHeaders.GetMergeBlocks
        Try
            ' Paired with EndUpdate in Finally, so the sheet does not repaint while headers are
            ' unmerged and rows move.
            BeginUpdate()
            'まずは結合を解除する...でないと正常にソートされん
            For Each name As GrapeCity.Win.ElTabelle.Range In mergeRange
                ColumnHeaders.UnMerge(name)
            Next
            Sort()
        Catch ex As Exception
            ' A failing sort is logged to debug output and trace listeners and not rethrown, so
            ' the click handler returns normally.
            Debug.Print(ex.ToString)
            Trace.TraceError(ex.ToString)
        Finally
            For Each name As GrapeCity.Win.ElTabelle.Range In mergeRange
                ColumnHeaders.Merge(name)
            Next
            EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Set by the first OnCreateControl, so Initialize runs only once per instance.
    ''' </summary>
    Private _isInitialize As Boolean = False

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        If Not _isInitialize Then
            _isInitialize = True
            ' Runs after the base creation work, so overrides of Initialize see an already created
            ' control.
            Initialize()
        End If
    End Sub

    Protected Overrides Sub OnCellNotify(ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs)
        Select Case e.Name
            Case CellNotifyEvents.EditorDropDown
                ' The sheet steps in only when AllowDropDown is False; otherwise every drop-down
                ' request goes straight to the base.
                If _allowDropDown = False Then
                    Dim ev As Editors.DropOpenEventArgs = DirectCast(e.CellEvent, Editors.DropOpenEventArgs)
                    ' Select Case True takes the first matching branch. The two combo editor
                    ' branches are empty, so combo drop-downs are not cancelled here, while text,
                    ' number and date editors are cancelled only when their ShowDropDown is Never.
                    Select Case True
                        Case TypeOf ActiveCell.Editor Is Editors.ComboBoxEditor
                        Case TypeOf ActiveCell.Editor Is Editors.SuperiorComboEditor
                        Case TypeOf ActiveCell.Editor Is Editors.TextEditor
                            Dim editor = DirectCast(ActiveCell.Editor, Editors.TextEditor)
                            If editor.ShowDropDown = Editors.Visibility.Never Then
                                ev.Cancel = True
                            End If
                        Case TypeOf ActiveCell.Editor Is Editors.NumberEditor
                            Dim editor = DirectCast(ActiveCell.Editor, Editors.NumberEditor)
                            If editor.ShowDropDown = Editors.Visibility.Never Then
                                ev.Cancel = True
                            End If
                        Case TypeOf ActiveCell.Editor Is Editors.DateEditor
                            Dim editor = DirectCast(ActiveCell.Editor, Editors.DateEditor)
                            If editor.ShowDropDown = Editors.Visibility.Never Then
                                ev.Cancel = True
                            End If
                    End Select
                End If

        End Select
        ' The base notification runs for every notification name, after any Cancel has been set.
        MyBase.OnCellNotify(e)
    End Sub

#Region "DragDropRange"

    ''' <summary>
    ''' Backing list for DragDropStartArea, created once per sheet and never replaced.
    ''' </summary>
    Private _dragDropStartArea As List(Of GrapeCity.Win.ElTabelle.SheetArea) = New List(Of GrapeCity.Win.ElTabelle.SheetArea)

    ''' <summary>
    ''' Point.Empty marks that no drag is pending, so a press exactly at client point 0,0 looks the
    ''' same as no press. OnMouseMove returns early while it is empty.
    ''' </summary>
    Private _mouseDownPoint As Point = Point.Empty


    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        If _allowDragDropRange Then
            ' Releasing the button drops any pending drag.
            _mouseDownPoint = Point.Empty
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If _allowDragDropRange Then
            If _mouseDownPoint.IsEmpty Then Return

            ' Box the size of SystemInformation.DragSize centred on the press point. With a 4x4
            ' drag size and a press at (100,50), it spans (98,48) to (102,52), and movement inside
            ' it does not count as a drag.
            Dim dragRect As Rectangle = New Rectangle( _
                CInt(_mouseDownPoint.X - (SystemInformation.DragSize.Width / 2)) _
                , CInt(_mouseDownPoint.Y - (SystemInformation.DragSize.Height / 2)) _
                , SystemInformation.DragSize.Width _
                , SystemInformation.DragSize.Height)
            If Not dragRect.Contains(e.X, e.Y) Then
                ' Leaving the jitter box is not enough: the drag starts only once the pointer is
                ' outside the sheet's client area with the left button held.
                If Not Me.ClientRectangle.Contains(e.X, e.Y) AndAlso
                    e.Button = MouseButtons.Left Then
                    ' The payload carries this sheet and its selected row blocks; the target uses
                    ' the sheet reference to ignore drops onto the source itself.
                    Dim item As DragDropRangeItem = New DragDropRangeItem(Me, GetSelectedRows)
                    ' DoDragDrop blocks until the drop completes or is cancelled, so the reset
                    ' below runs afterwards and the next move cannot start a second drag.
                    Me.DoDragDrop(item, DragDropEffects.Copy)
                    _mouseDownPoint = Point.Empty
                End If
            End If
        End If
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragEnter(drgevent)
        If _allowDragDropRange Then
            ' Only DragDropRangeItem payloads get the Copy effect; other data keeps the effect the
            ' base handler left.
            If drgevent.Data.GetDataPresent(GetType(DragDropRangeItem)) Then
                drgevent.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        If _allowDragDropRange Then
            ' A drop is ignored unless the feature is on, a DragDropRange handler exists and the
            ' data holds a DragDropRangeItem.
            If _dragDropRange IsNot Nothing Then
                If drgevent.Data.GetDataPresent(GetType(DragDropRangeItem)) Then
                    Dim item As DragDropRangeItem = _
                        DirectCast(drgevent.Data.GetData(GetType(DragDropRangeItem)), DragDropRangeItem)
                    ' Items with no sheet, or from this same sheet, raise nothing, so handlers
                    ' only see transfers between two different sheets.
                    If item.Sheet IsNot Nothing AndAlso Not Me.Equals(item.Sheet) Then
                        RaiseEvent DragDropRange(Me, New DragDropRangeEventArgs(item))
                    End If
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Hook for subclasses, called once from OnCreateControl; the base version does nothing.
    ''' </summary>
    Protected Overridable Sub Initialize()

    End Sub

    ''' <summary>
    ''' The parameterless Clear uses every data transfer mode.
    ''' </summary>
    Public Overloads Sub Clear()
        Clear(GrapeCity.Win.ElTabelle.DataTransferMode.All)
    End Sub

    Public Overloads Sub Clear(ByVal dataTransMode As GrapeCity.Win.ElTabelle.DataTransferMode)
        ' Both Clear overloads end here and pass a RangeStyle.All range with the chosen mode to
        ' the base Clear.
        Me.Clear(New GrapeCity.Win.ElTabelle.Range(0, 0, 0, 0, GrapeCity.Win.ElTabelle.RangeStyle.All), dataTransMode)
    End Sub

    Public Overloads Sub Copy()
        Copy(GrapeCity.Win.ElTabelle.DataTransferMode.All)
    End Sub

    Public Overloads Sub Copy(ByVal dataTransMode As GrapeCity.Win.ElTabelle.DataTransferMode)
        ' Saves the caller's clipboard settings so the forced copy leaves them as they were.
        Dim allowClip As Boolean = AllowClipboard
        Dim mode As GrapeCity.Win.ElTabelle.DataTransferMode = ClipMode
        Try
            ' UICopy follows the sheet's own clipboard settings, so clipboard use is switched on
            ' and the mode set just for this call.
            AllowClipboard = True
            ClipMode = dataTransMode
            UICopy()
        Catch ex As Exception
            ' Rethrow keeps the original exception, and the Finally still restores ClipMode and
            ' AllowClipboard as it propagates.
            Throw
        Finally
            ClipMode = mode
            AllowClipboard = allowClip
        End Try
    End Sub

    ''' <summary>
    ''' These three wrap GetBlocks and return the current selection grouped as whole columns, whole
    ''' rows or plain blocks.
    ''' </summary>
    Public Function GetSelectedColumns() As GrapeCity.Win.ElTabelle.Range()
        Return GetBlocks(GrapeCity.Win.ElTabelle.BlocksType.Column)
    End Function

    Public Function GetSelectedRows() As GrapeCity.Win.ElTabelle.Range()
        Return GetBlocks(GrapeCity.Win.ElTabelle.BlocksType.Row)
    End Function

    Public Function GetSelection() As GrapeCity.Win.ElTabelle.Range()
        Return GetBlocks(GrapeCity.Win.ElTabelle.BlocksType.Block)
    End Function

    ''' <summary>
    ''' Column comes before row, in the same order as the Position constructor.
    ''' </summary>
    Public Overloads Function GetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As Object
        Return Me.GetValue(New GrapeCity.Win.ElTabelle.Position(columnIndex, rowIndex))
    End Function

    Public Overloads Function GetValue(ByVal position As GrapeCity.Win.ElTabelle.Position) As Object
        Return GetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Value)
    End Function

    Public Overloads Sub SetValue(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As Object)
        Me.SetValue(New GrapeCity.Win.ElTabelle.Position(columnIndex, rowIndex), value)
    End Sub

    Public Overloads Sub SetValue(ByVal position As GrapeCity.Win.ElTabelle.Position, ByVal value As Object)
        ' Enum values written into a SuperiorComboEditor cell are stored as their Integer value,
        ' so an enum member equal to 3 is stored as 3. Nothing and non-enum values skip the editor
        ' lookup and are stored unchanged.
        If value IsNot Nothing AndAlso value.GetType.BaseType Is GetType(System.Enum) AndAlso _
            TypeOf GetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Editor) Is Editors.SuperiorComboEditor Then
            SetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Value, DirectCast(value, Integer))
        Else
            SetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Value, value)
        End If
    End Sub

    Public Overloads Function GetText(ByVal columnIndex As Integer, ByVal rowIndex As Integer) As String
        Return Me.GetText(New GrapeCity.Win.ElTabelle.Position(columnIndex, rowIndex))
    End Function

    Public Overloads Function GetText(ByVal position As GrapeCity.Win.ElTabelle.Position) As String
        ' The Text info goes through ToString, so the cell must report a non-Nothing Text.
        Return GetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Text).ToString()
    End Function

    Public Overloads Sub SetText(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal value As String)
        Me.SetText(New GrapeCity.Win.ElTabelle.Position(columnIndex, rowIndex), value)
    End Sub

    ''' <summary>
    ''' Writes CellInfo.Text directly, without the enum conversion SetValue applies.
    ''' </summary>
    Public Overloads Sub SetText(ByVal position As GrapeCity.Win.ElTabelle.Position, ByVal value As String)
        SetCellInfo(position, GrapeCity.Win.ElTabelle.CellInfo.Text, value)
    End Sub

    Public Overloads Sub Sort()
        Dim items As List(Of GrapeCity.Win.ElTabelle.SortItem) = New List(Of GrapeCity.Win.ElTabelle.SortItem)
        ' Sorts on a single key built from SortKey, SortKeyOrder and SortKeyCompare. The header
        ' click sets the first two before calling this, and callers can set them and call it
        ' directly.
        items.Add(New GrapeCity.Win.ElTabelle.SortItem(_sortKey, _sortKeyOrder, _sortKeyCompare))
        Sort(items.ToArray)
    End Sub

#End Region

End Class

#End Region


#Region "AbstractWorkBook"

''' <summary>
''' Base for workbooks; its protected constructor only forwards to the ElTabelle WorkBook
''' constructor.
''' </summary>
<ToolboxBitmap(GetType(GrapeCity.Win.ElTabelle.WorkBook))> _
 Public MustInherit Class AbstractWorkBook
    Inherits GrapeCity.Win.ElTabelle.WorkBook

    Protected Sub New()
        MyBase.New()
    End Sub

End Class

#End Region

#Region "BasicSheet"

''' <summary>
''' ベーシックシート
''' </summary>
''' <remarks></remarks>
<LicenseProviderAttribute(GetType(System.ComponentModel.LicenseProvider))> _
Public Class BasicSheet
    Inherits AbstractSheet
    Implements ICloneable

    ''' <summary>
    ''' Copies the sheet by saving it to a memory stream and loading that into a new BasicSheet. The
    ''' copy holds what Save writes, not a member-by-member copy, and it starts from its own
    ''' constructor, so handlers attached to this sheet are not part of it.
    ''' </summary>
    Protected Function ShallowClone() As Object
        Using ms As MemoryStream = New MemoryStream
            Me.Save(ms)
            ' Save leaves the stream at its end, so it is rewound for Load to read the saved data
            ' from the start.
            ms.Position = 0
            Dim ret As BasicSheet = New BasicSheet
            ret.Load(ms)
            Return ret
        End Using
    End Function

    ''' <summary>
    ''' The explicit ICloneable implementation is private, so direct callers use the typed Clone
    ''' below.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return ShallowClone()
    End Function

    ''' <summary>
    ''' Shadows the inherited Clone, so calls through a BasicSheet reference get a BasicSheet copy
    ''' without a cast.
    ''' </summary>
    Public Shadows Function Clone() As BasicSheet
        Return DirectCast(ShallowClone(), BasicSheet)
    End Function

End Class

#End Region

#Region "BasicWorkBook"

''' <summary>
''' ベーシックブック
''' </summary>
''' <remarks></remarks>
<LicenseProviderAttribute(GetType(System.ComponentModel.LicenseProvider))> _
 Public Class BasicWorkBook
    Inherits AbstractWorkBook

    Public Sub New()
        MyBase.New()
    End Sub
End Class

#End Region

#Region "ColumnCompare"

''' <summary>
''' 列の比較を行います。
''' </summary>
''' <remarks>
''' </remarks>
Public Class ColumnCompare
    Implements IComparer

    ''' <summary>
    ''' Set only by the constructor and passed to String.Compare for every text comparison.
    ''' </summary>
    Private _ignoreCase As Boolean = False

    ''' <summary>
    ''' When set, both values pass through it before they are compared.
    ''' </summary>
    Public Property Convert As Converter(Of Object, Object)

    ''' <summary>
    ''' True turns the order of two values round; Nothing still sorts last.
    ''' </summary>
    Public Property Revers As Boolean

    ''' <summary>
    ''' Set by the sheets' designer code; the comparison does not read it.
    ''' </summary>
    Public Property Resource As VALRIVIA.Framework.Globalization.Localizer.ResourceCollection


    Public Sub New()
        ' The parameterless constructor compares text case-sensitively.
        Me.New(False)
    End Sub

    Public Sub New(ByVal ignoreCase As Boolean)
        MyBase.New()
        _ignoreCase = ignoreCase
    End Sub

    ''' <summary>
    ''' Values of the same listed type use that type's CompareTo; all other pairs compare their
    ''' ToString text.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Conversion happens before the Nothing checks, so a converter can turn a value into
        ' Nothing (sorted last) or map Nothing to a value.
        If Convert IsNot Nothing Then
            x = Convert(x)
            y = Convert(y)
        End If
        ' Nothing sorts after any value. A pair of Nothings compares equal.
        If x Is Nothing Then
            If y Is Nothing Then
                Return 0
            End If
            Return 1
        End If
        If y Is Nothing Then
            Return -1
        End If
        Dim result As Integer = 0
        ' Typed comparison needs exactly the same runtime type, so an Integer against a Long falls
        ' back to text.
        If x.GetType Is y.GetType Then
            Select Case x.GetType
                Case GetType(Boolean)
                    result = (CBool(x)).CompareTo(CBool(y))
                Case GetType(Byte)
                    result = (CByte(x)).CompareTo(CByte(y))
                Case GetType(Char)
                    result = (CChar(x)).CompareTo(CChar(y))
                Case GetType(Short)
                    result = (CShort(x)).CompareTo(CShort(y))
                Case GetType(Integer)
                    result = (CInt(x)).CompareTo(CInt(y))
                Case GetType(Long)
                    result = (CLng(x)).CompareTo(CLng(y))
                Case GetType(SByte)
                    result = (CSByte(x)).CompareTo(CSByte(y))
                Case GetType(UInt16)
                    result = (CUShort(x)).CompareTo(CUShort(y))
                Case GetType(UInt32)
                    result = (CUInt(x)).CompareTo(CUInt(y))
                Case GetType(UInt64)
                    result = (CULng(x)).CompareTo(CULng(y))
                Case GetType(Single)
                    result = (CSng(x)).CompareTo(CSng(y))
                Case GetType(Double)
                    result = (CDbl(x)).CompareTo(CDbl(y))
                Case GetType(DateTime)
                    result = (CDate(x)).CompareTo(CDate(y))
                Case GetType(String)
                    result = String.Compare((x.ToString()), y.ToString, _ignoreCase)
                ' Unlisted types such as Decimal compare as text, so 10D sorts before 9D because
                ' "10" precedes "9".
                Case Else
                    result = String.Compare((x.ToString()), y.ToString, _ignoreCase)
            End Select
        Else
            ' Mixed types compare as text too, so Integer 10 against String "9" gives a negative
            ' result.
            result = String.Compare((x.ToString()), y.ToString, _ignoreCase)
        End If


        ' Negation reaches only non-Nothing pairs and turns, for example, 1 into -1.
        If Revers Then result = -result
        Return result
    End Function

End Class

#End Region
