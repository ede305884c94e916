' Builds a report block that writes one cell for each total entry whose category is in Categories,
' copying the template cell and shifting each copy one step further along the second offset
' argument. Each cell's text is the value of the total's property named by the template cell's ID,
' read by reflection. BlockName picks a layout name from the first category and IsAll, so
' Categories must be filled before the name is read.
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Document.Block.Report
    Public Class QuantityBlock : Inherits AbstractBlock
        Private _totalCollection As IEnumerable(Of TotalEntity)
        Private _categories As List(Of UnitCategory)
        ''' <summary>
        ''' Chooses the "Total" name variant for TShape, Joint, Header and accessory categories; the
        ''' other categories ignore it.
        ''' </summary>
        Private _isAll As Boolean = False

        Public Overrides ReadOnly Property BlockName As String
            Get
                If Categories.Count = 0 Then
                    Throw New IndexOutOfRangeException("ブロック名を取得するにはカテゴリが1つ以上必要です。")
                End If

                ' Only the first category decides the name; for example, Categories = {Joint} with
                ' IsAll False gives "JointQuantity".
                Select Case Categories(0)
                    Case UnitCategory.Outdoor
                        Return "TotalOutdoorQuantity"

                    Case UnitCategory.TShape
                        Return If(Me.IsAll, "TotalTShapeQuantity", "TShapeQuantity")

                    Case UnitCategory.Indoor
                        Return "TotalIndoorQuantity"

                    Case UnitCategory.Joint
                        Return If(Me.IsAll, "TotalJointQuantity", "JointQuantity")

                    Case UnitCategory.Header
                        Return If(Me.IsAll, "TotalHeaderQuantity", "HeaderQuantity")

                    Case UnitCategory.Pmv, UnitCategory.FSunit, UnitCategory.Remocon
                        Return If(Me.IsAll, "TotalAccessoriesQuantity", "AccessoriesQuantity")

                    Case UnitCategory.Controller, UnitCategory.Bms, UnitCategory.Software
                        Return "ControllerQuantity"

                    Case Else
                        Throw New KeyNotFoundException("出力できないカテゴリです。")
                End Select
            End Get
        End Property

        Public Property IsAll As Boolean
            Get
                Return Me._isAll
            End Get
            Set(ByVal value As Boolean)
                Me._isAll = value
            End Set
        End Property

        ''' <summary>
        ''' The list reference is read-only but its contents are not; callers add categories to it
        ''' directly.
        ''' </summary>
        Public ReadOnly Property Categories As List(Of UnitCategory)
            Get
                Return Me._categories
            End Get
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection, ByVal offsetDirectory As OffsetDictionary, ByVal totalCollection As IEnumerable(Of TotalEntity))
            MyBase.New(baseBlock, layouts, offsetDirectory)
            Me._totalCollection = totalCollection
            Me._categories = New List(Of UnitCategory)
        End Sub

        ''' <summary>
        ''' offset advances only for matching entries, so skipped totals leave no gaps: totals A
        ''' (match), B (skip), C (match) land at offsets 0 and 1. No matches give an empty
        ''' collection.
        ''' </summary>
        Protected Overrides Function CreateCellItem(ByVal source As CellFormatEntity) As IEnumerable(Of CellFormatEntity)
            Dim result As New CellFormatCollection
            Dim offset As Integer = 0

            For Each total As TotalEntity In Me._totalCollection
                'カテゴリに該当がなければ処理しない。
                If Not Me.Categories.Contains(total.Category) Then
                    Continue For
                End If

                Dim cellformat As CellFormatEntity = source.Clone
                cellformat.Offset(0, offset)
                offset += 1

                ' The template's ID serves as a property name on TotalEntity, and the value read
                ' is written as text.
                cellformat.Text.Value = ReflectionUtils.GetPropertyValue(source.ID, total).ToString

                result.Add(cellformat)
            Next

            Return result
        End Function
    End Class
End Namespace
