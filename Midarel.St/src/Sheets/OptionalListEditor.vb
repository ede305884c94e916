' Drives the options sheet where accessories are picked for one indoor unit. SetValue fills one
' row per selectable accessory, pre-checks the ones the unit already holds and stores each
' accessory entity in its row Tag. SyncCheckState runs after a check cell is edited; it applies
' the exclusion and requirement rules. Register writes the checked rows back to the unit. The
' other methods read the row Tags, so SetValue must run first.
Namespace Sheets
    ''' <summary>
    ''' オプションの一覧のシートを操作するクラス。
    ''' </summary>
    Public Class OptionalListEditor
        Inherits AbstractSheets

        Public Sub New(ByVal sheets As UI.Forms.Control.SettingSheet, ByVal settings As Midarel.Entity.Settings)
            MyBase.New(sheets, settings)
        End Sub

        Public Sub SetValue(ByVal targetIndoor As Entity.IndoorDetails)
            Try
                Me.Sheets.BeginUpdate()

                Dim manager As New Manager.OptionalAccessoryManager
                Dim accessories As Entity.OptionalAccessoryEntity() = GetSelectableOptionals(targetIndoor).ToArray()

                Dim defType As Price.Models.DefaultTypeCollection = Price.Models.DefaultTypeSerializer.Read()


                ' The row count equals the accessory count, so row i always holds accessories(i).
                Me.Sheets.MaxRows = accessories.Length
                For i As Integer = 0 To accessories.Length - 1
                    Dim acc As Entity.OptionalAccessoryEntity = accessories(i)

                    With targetIndoor
                        ' A row starts checked when the unit already has an entry keyed by the
                        ' accessory type's text with the accessory name as value. This is the same
                        ' pair that Register stores.
                        Dim checked As Boolean = .Accessories.Any(Function(target) target.Key = acc.AccessoryType.ToString() AndAlso target.Value = acc.AccessoryName)
                        Me.Sheets.SetValue(Columns.Check, i, checked)
                    End With

                    Me.Sheets.SetValue(Columns.Category, i, acc.AccessoryType.ToCategory)
                    Me.Sheets.SetValue(Columns.Type, i, acc.AccessoryType)

                    ' The detail is looked up by accessory name and by the Type cell's displayed
                    ' text, so the Type cell must be set before this line.
                    Dim typeDetail As String = defType.GetDefaultType(acc.AccessoryName, Me.Sheets.GetText(Columns.Type, i))

                    Me.Sheets.SetValue(Columns.TypeDetail, i, typeDetail)
                    Me.Sheets.SetValue(Columns.Name, i, acc.AccessoryName)
                    Me.Sheets.SetValue(Columns.Quantity, i, 1)
                    ' Later methods read the row's accessory back from this Tag rather than from
                    ' the cell text.
                    Me.Sheets.Rows(i).Tag = acc
                Next
                ' Requirement rules run only after every row is filled. They may uncheck rows that
                ' were just pre-checked.
                Me.SetAccessoryEnabled()
            Finally
                ' This runs even when filling fails, so the sheet always leaves update mode.
                Me.Sheets.AutofitRowHeight()
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        Public Enum Columns
            Check
            Category
            Type
            TypeDetail
            Name
            Quantity
        End Enum

        Private Function GetSelectableOptionals(ByVal targetIndoor As Entity.IndoorDetails) As IEnumerable(Of Entity.OptionalAccessoryEntity)
            Dim manager As New Manager.OptionalAccessoryManager

            ' While no capacity is chosen, the whole model-level accessory list is offered.
            If String.IsNullOrEmpty(targetIndoor.CapacityName) Then
                Return manager.GetModelAccessories(targetIndoor.ModelType).ToArray()

            Else
                Return manager.GetAccessories(targetIndoor.ModelType, targetIndoor.CapacityName).ToArray()
            End If

        End Function

        ''' <summary>
        ''' 指定されたインデックスに対するチェック状態の同期を行う。
        ''' </summary>
        Public Sub SyncCheckState(ByVal editRowIndex As Integer)
            Me.ExcludeCheckState(editRowIndex)
            Me.SetAccessoryEnabled()
        End Sub

        Private Sub ExcludeCheckState(ByVal editRowIndex As Integer)
            ' Only checking a row triggers exclusions; unchecking it changes no other row here.
            If Me.Sheets.GetValue(Of Boolean)(Columns.Check, editRowIndex) Then
                Dim currentAccessory As Midarel.St.OptionalAccessory = Me.Sheets.GetValue(Of Midarel.St.OptionalAccessory)(Columns.Type, editRowIndex)
                For i As Integer = 0 To Me.Sheets.MaxRows - 1
                    If i <> editRowIndex Then
                        Dim itemAccessory As Entity.OptionalAccessoryEntity = CType(Me.Sheets.Rows(i).Tag, Entity.OptionalAccessoryEntity)
                        ' Another row is unchecked when its type is limited to one and its
                        ' limited-type list contains the type of the edited row.
                        If itemAccessory.AccessoryType.IsLimitedToOne() AndAlso itemAccessory.AccessoryType.LimitedTypes().Contains(currentAccessory) Then
                            Me.Sheets.SetValue(Columns.Check, i, False)
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' それぞれのフラグを設定する。
        ''' </summary>
        Private Sub SetAccessoryEnabled()
            ' The first pass collects the names of checked rows. The second pass enables only rows
            ' whose required models are among those names and unchecks the rest. As a result, a
            ' dependent accessory drops out when its prerequisite is unchecked.
            Dim modelNames As New List(Of String)

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                If Me.Sheets.GetValue(Of Boolean)(Columns.Check, i) Then
                    modelNames.Add(Me.Sheets.GetValue(Of String)(Columns.Name, i))
                End If
            Next

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                If CType(Me.Sheets.Rows(i).Tag, Entity.OptionalAccessoryEntity).HasRequiredModelsIn(modelNames) Then
                    Me.Sheets(Columns.Check, i).Enabled = True
                Else
                    Me.Sheets(Columns.Check, i).Enabled = False
                    Me.Sheets.SetValue(Columns.Check, i, False)
                End If
            Next
        End Sub

        ''' <summary>
        ''' 選択されている値を該当ユニットに登録する。
        ''' </summary>
        Public Sub Register(ByVal targetIndoor As Entity.IndoorDetails)
            ' The unit's list is cleared first, so it ends up holding exactly the checked rows and
            ' no earlier entries.
            targetIndoor.Accessories.Clear()

            For i As Integer = 0 To Me.Sheets.MaxRows - 1
                If Me.Sheets.GetValue(Of Boolean)(Columns.Check, i) Then
                    Dim acc As Entity.OptionalAccessoryEntity = CType(Me.Sheets.Rows(i).Tag, Entity.OptionalAccessoryEntity)

                    Dim kv As New Midarel.Entity.KeyValueEntity(acc.AccessoryType.ToString(), acc.AccessoryName)
                    targetIndoor.Accessories.Add(kv)
                End If
            Next
        End Sub

    End Class

End Namespace
