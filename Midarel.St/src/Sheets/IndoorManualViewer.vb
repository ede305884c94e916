' Fills the sheet with one row per capacity of the indoor model type in CurrentModelType, and each
' row links to that capacity's manual files in the project's documents folder. The manual set is
' looked up by a unit type taken from the outdoor unit of EditIndoor, so both properties should be
' set before SetValue is called. SetValue rebuilds the sheet from scratch and then sorts it by
' capacity number. Clear empties it the same way but writes nothing.
Imports Midarel.ST.UI.Forms.Control
Imports Midarel.ST.Manager
Imports Midarel.ST.Entity
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework.UI.Forms.Control

Namespace Sheets
    Public Class IndoorManualViewer
        Inherits AbstractSheets
        Private _equipment As Midarel.Entity.EquipmentEntity
        Private _project As St.Entity.ProjectEntity
        ''' <summary>現在表示しているマニュアルの機種です。</summary>
        Private _currentModelType As Midarel.ModelTypes
        ''' <summary>
        ''' Optional. When it is Nothing, or its outdoor unit number finds no outdoor setting,
        ''' SetValue looks manuals up with unit type 2.
        ''' </summary>
        Private _editIndoor As Midarel.Entity.IndoorSetting
        Public Property CurrentModelType() As Midarel.ModelTypes
            Get
                Return Me._currentModelType
            End Get
            Set(ByVal value As Midarel.ModelTypes)
                Me._currentModelType = value
            End Set
        End Property
        Public Property EditIndoor() As Midarel.Entity.IndoorSetting
            Get
                Return Me._editIndoor
            End Get
            Set(ByVal value As Midarel.Entity.IndoorSetting)
                Me._editIndoor = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="sheets"></param>
        Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Midarel.Entity.Settings, _
                        ByVal equipment As Midarel.Entity.EquipmentEntity, ByVal project As St.Entity.ProjectEntity)
            MyBase.New(sheets, settings)
            Me._equipment = equipment
            Me._project = project
        End Sub

        ''' <summary>
        ''' シートに値を設定します。
        ''' </summary>
        Public Sub SetValue()

            With Me.Sheets
                Try
                    ' Redraw is held off while all rows are rebuilt, and every existing row is
                    ' deleted first, so nothing from an earlier model survives.
                    .BeginUpdate()
                    .DeleteAllRow()
                    ' Each hyperlink target is this folder, a backslash and the file name stored
                    ' in the manual entry.
                    Dim folder As String = Me._project.DocumentsPath


                    'UnitTypeの取得
                    Dim unitType As Integer = 2
                    ' The unit type comes from the outdoor setting that the edited indoor unit is
                    ' connected to, and stays 2 if either lookup finds nothing.
                    If (Not Me._editIndoor Is Nothing) Then
                        Dim outdoorSetting As Midarel.Entity.OutdoorSetting = Me.Settings.OutdoorSettings.GetOutdoorSetting(Me._editIndoor.OutdoorUnitNo)
                        If (Not outdoorSetting Is Nothing) Then
                            unitType = outdoorSetting.UnitType
                        End If
                    End If
                    ' If the model type is unknown, no rows are written and MaxRows is left as it
                    ' was, but the sort below still runs on the empty sheet.
                    Dim model As Midarel.Entity.IndoorModel = Me._equipment.GetIndoorModel(Me._currentModelType)
                    If (Not model Is Nothing) Then
                        Dim index As Integer = 0
                        ' The row limit is raised first so that rows can be written by index, and
                        ' it is cut back to the number of written rows after the loop.
                        .MaxRows = 1024
                        For Each capacity As Midarel.Entity.IndoorCapacity In model.Capacity
                            ' Manuals are keyed by unit type and capacity name, so the same
                            ' capacity can link to different files under different outdoor units.
                            Dim manual As Entity.ManualEntity = ManualManager.Instance.GetManual(unitType, capacity.Name)
                            ' A capacity without a manual is skipped; capacities after it are
                            ' still shown if they have one.
                            If (manual Is Nothing) Then
                                Continue For
                            End If
                            ' index counts only written rows, so skipped capacities leave no gaps.
                            ' With capacities A (has a manual), B (none) and C (has a manual), A
                            ' goes to row 0, C to row 1, and MaxRows ends at 2.
                            .SetValue(Columns.CapacityNo, index, capacity.No)
                            .SetValue(Columns.ModelName, index, capacity.Name)
                            ' Each of the six manual kinds shows its file name as the link text,
                            ' and manual.Items is indexed by the matching ManualType value.
                            .SetHyperLink(Columns.GeneralOutline, index, manual.Items(ManualType.GeneralOutline), folder & "\" & manual.Items(ManualType.GeneralOutline))
                            .SetHyperLink(Columns.InstallationManual, index, manual.Items(ManualType.InstallationManual), folder & "\" & manual.Items(ManualType.InstallationManual))
                            .SetHyperLink(Columns.OwnersManual, index, manual.Items(ManualType.OwnersManual), folder & "\" & manual.Items(ManualType.OwnersManual))
                            .SetHyperLink(Columns.DesignManual, index, manual.Items(ManualType.DesignManual), folder & "\" & manual.Items(ManualType.DesignManual))
                            .SetHyperLink(Columns.DataBook, index, manual.Items(ManualType.DataBook), folder & "\" & manual.Items(ManualType.DataBook))
                            .SetHyperLink(Columns.InstallationBook, index, manual.Items(ManualType.InstallationBook), folder & "\" & manual.Items(ManualType.InstallationBook))
                            index += 1
                        Next
                        'MAXROWの修正(空白部分を除く)
                        .MaxRows = index
                    End If

                    ' Rows end up in ascending capacity number order, whatever order
                    ' model.Capacity yields them in.
                    Dim sort As New GrapeCity.Win.ElTabelle.SortItem(Columns.CapacityNo, False, GrapeCity.Win.ElTabelle.SortOrder.Ascending)
                    .Sort(New GrapeCity.Win.ElTabelle.SortItem() {sort})
                Finally
                    ' EndUpdate is in Finally, so the sheet leaves update mode even if a lookup or
                    ' a write throws.
                    .EndUpdate()
                End Try
            End With
        End Sub

        ''' <summary>
        ''' Removes every row inside the same BeginUpdate/EndUpdate bracket that SetValue uses, and
        ''' leaves the properties unchanged.
        ''' </summary>
        Public Sub Clear()
            Try
                Me.Sheets.BeginUpdate()
                Me.Sheets.DeleteAllRow()
            Finally
                Me.Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 内外上マニュアルのシート列情報を定義します。
        ''' </summary>
        Public Class Columns
            ''' <summary>
            ''' 容量(No)
            ''' </summary>
            Public Const CapacityNo As Integer = 0
            ''' <summary>
            ''' 機種名(No)
            ''' </summary>
            Public Const ModelName As Integer = 1
            ''' <summary>
            ''' 概要
            ''' </summary>
            Public Const GeneralOutline As Integer = 2
            ''' <summary>
            ''' 施工説明書
            ''' </summary>
            Public Const InstallationManual As Integer = 3
            ''' <summary>
            ''' 取扱説明書
            ''' </summary>
            Public Const OwnersManual As Integer = 4
            ''' <summary>
            ''' 設計マニュアル
            ''' </summary>
            Public Const DesignManual As Integer = 5
            ''' <summary>
            ''' データブック
            ''' </summary>
            Public Const DataBook As Integer = 6
            ''' <summary>
            ''' 施工説明書
            ''' </summary>
            Public Const InstallationBook As Integer = 7
        End Class
    End Class

End Namespace
