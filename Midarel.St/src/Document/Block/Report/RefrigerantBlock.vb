' Fills the refrigerant-amount cells. Unit-marked cells get their units. The
' "AdditionalRefrigerant" cell gets a sum of additional refrigerant, taken from an OutdoorDetails
' built for each selected outdoor setting. All other cells are copied unchanged. RefrigerantNo
' chooses the scope: at -1 it sums every outdoor setting under the "TotalRefrigerant" layout, and
' otherwise it sums only the settings whose No matches, under "Refrigerant".
Imports VALRIVIA.Framework.Util
Imports Midarel.St.Entity

Namespace Document.Block.Report

    ''' <summary>
    ''' 冷媒量ブロック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RefrigerantBlock
        Inherits AbstractBlock

        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity
        ''' <summary>
        ''' -1 is the sentinel for "all outdoor settings". It drives both BlockName and the filter
        ''' in CreateCellItem, so set it before either is used.
        ''' </summary>
        Private _refrigerantNo As Integer = -1

        Public Overloads Overrides ReadOnly Property BlockName() As String
            Get
                If RefrigerantNo = -1 Then
                    Return "TotalRefrigerant"
                Else
                    Return "Refrigerant"
                End If
            End Get
        End Property

        Public Property RefrigerantNo() As Integer
            Get
                Return _refrigerantNo
            End Get
            Set(ByVal value As Integer)
                _refrigerantNo = value
            End Set
        End Property

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As SheetLayoutCollection _
                , ByVal offsetDirectory As OffsetDictionary, ByVal settings As Midarel.Entity.Settings _
                , ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            _settings = settings
            _equipment = equipment
        End Sub

        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As System.Collections.Generic.IEnumerable(Of Entity.CellFormatEntity)
            Dim addCell As CellFormatEntity = source.Clone()

            If NeedUnitMarks(source.ID) Then
                addCell.Text.Value = GetTextWithUnit(source.ID, source.Text.Value)
            ElseIf source.ID = "AdditionalRefrigerant" Then
                Dim additionalRefrigerant As Double = 0
                For Each setting As Midarel.Entity.OutdoorSetting In _settings.OutdoorSettings
                    ' For example, with outdoor settings No 1 at 3.5 and No 2 at 1.2, the value -1
                    ' gives 4.7 and the value 2 gives 1.2. A number that matches no setting leaves
                    ' the sum at 0.
                    If _refrigerantNo = -1 OrElse _refrigerantNo = setting.No Then
                        Dim detail As New OutdoorDetails(setting, _settings, _equipment)
                        additionalRefrigerant += detail.AdditionalRefrigerant
                    End If
                Next
                ' Double.ToString without arguments formats with the current culture.
                addCell.Text.Value = additionalRefrigerant.ToString()
            End If
            Return New CellFormatEntity() {addCell}
        End Function
    End Class

End Namespace
