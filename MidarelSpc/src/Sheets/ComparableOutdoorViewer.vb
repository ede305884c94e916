' Shows the outdoor units of one equipment entity that have an entry in a model file named by an
' app setting, one row per unit with its new and old model names, sorted in ComparablePair order.
' SetValue builds the rows and stores each ComparablePair in its row's Tag. GetSelectedModels and
' ShowOtherModelColumn read those Tags back, so SetValue must run before either of them.
' ShowOtherModelColumn looks each new name up in a second model file and fills and reveals a third
' column.
Imports Midarel.Entity
Imports Midarel.Spc.Entity
Imports Midarel.Spc.Manager

Namespace Sheets

    Public Class ComparableOutdoorViewer
        Inherits AbstractSheets

        Public Enum Columns
            NewModel
            OldModel
            OtherModel
        End Enum

#Region "Fields"

        ''' <summary>
        ''' Set once in the constructor; it supplies the outdoor capacity list for each unit type
        ''' passed to SetValue.
        ''' </summary>
        Private _equipment As EquipmentEntity

#End Region

        Public Sub New(ByVal baseSheet As VALRIVIA.Framework.UI.Forms.Control.BasicSheet, ByVal equipment As EquipmentEntity)
            MyBase.New(baseSheet)
            _equipment = equipment
        End Sub

#Region "Properties"

        Public ReadOnly Property CanGet() As Boolean
            Get
                ' True when any row is selected, which tells callers whether GetSelectedModels
                ' will return anything.
                Return Me.Sheets.GetSelectedRows().Length <> 0
            End Get
        End Property

#End Region

#Region "Methods"

        Public Sub SetValue(ByVal unitType As UnitTypes)
            Dim models As List(Of ComparablePair) = GetComparableModels(unitType)

            models.Sort()
            ' Sizing the sheet to the model count drops rows left from an earlier call; with no
            ' models the sheet ends up empty.
            Me.Sheets.MaxRows = models.Count
            For rowIndex As Integer = 0 To models.Count - 1
                Dim item As ComparablePair = models(rowIndex)

                Me.Sheets.SetValue(Columns.NewModel, rowIndex, item.NewName)
                Me.Sheets.SetValue(Columns.OldModel, rowIndex, item.OldName)
                ' The row keeps the whole pair, so later reads get the capacity data and not just
                ' the displayed text.
                Me.Sheets.Rows(rowIndex).Tag = item
            Next

            AutofitRowHeight()
        End Sub

        Public Function GetSelectedModels() As IEnumerable(Of ComparablePair)
            Dim result As New List(Of ComparablePair)
            Dim checkedIndecies As New List(Of Integer)
            ' Selected ranges can overlap, so checkedIndecies keeps each row once, in selection
            ' order; for example ranges 1-3 and 2-4 yield rows 1, 2, 3, 4.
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

        Private Function GetComparableModels(ByVal unitType As UnitTypes) As List(Of ComparablePair)
            Dim modelFilePath As String = GetConfigFilePath("SPC_Model")
            Dim modelManager As New ModelManager()
            Dim modeles As ModelCollection = modelManager.Read(modelFilePath)
            Dim capacities As OutdoorCapacityCollection = _equipment.GetOutdoorCapacityCollection(unitType)
            Dim pairs As New List(Of ComparablePair)

            For Each capacity As OutdoorCapacity In capacities
                Dim model As ModelEntity = modeles.GetEntity(capacity.Name)
                ' Capacities with no entry in the model file are skipped, so there can be fewer
                ' rows than capacities.
                If Not (IsNothing(model)) Then
                    pairs.Add(New ComparablePair(capacity, model.OldName))
                End If
            Next

            pairs.Sort()
            Return pairs
        End Function

        Public Sub ShowOtherModelColumn()
            Dim otherModelFilePath As String = GetConfigFilePath("SPC_Other")
            Dim modelManager As New ModelManager()
            Dim otherModel As ModelCollection = modelManager.Read(otherModelFilePath)

            ' Matches on NewName, the capacity name, against the other file; rows with no match
            ' keep the value already in that column.
            For rowIndex As Integer = 0 To Me.Sheets.MaxRows - 1
                Dim item As ComparablePair = Me.Sheets.Rows(rowIndex).Tag
                Dim model As ModelEntity = otherModel.GetEntity(item.NewName)
                If Not (IsNothing(model)) Then
                    Me.Sheets.SetValue(Columns.OtherModel, rowIndex, model.OldName)
                End If
            Next

            ' The column is revealed even when no row found a match.
            Me.Sheets.Columns(Columns.OtherModel).Hidden = False
        End Sub

        Private Function GetConfigFilePath(ByVal settingName As String) As String
            ' The setting value is joined to the application folder; by Path.Combine rules an
            ' absolute setting path replaces the folder.
            Return IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), VALRIVIA.Framework.Util.AppUtils.GetAppSetting(settingName))
        End Function

#End Region

    End Class
End Namespace
