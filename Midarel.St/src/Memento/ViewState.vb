Imports Midarel.Entity

Namespace Memento
    ''' <summary>
    ''' 画面の状態 (設定と各一覧の選択行) を表します。
    ''' Restore writes the stored values back into the same Settings object and into the same unit
    ''' objects, so windows and dialogs that hold them see the restored data. OptionSetting is
    ''' restored only when IsOptionRestore is set.
    ''' </summary>
    Public Class ViewState
        Implements IState

        ''' <summary>
        ''' Is Nothing when the view state was built with no settings. Then Clone and Restore handle
        ''' only the selection arrays.
        ''' </summary>
        Private ReadOnly _settings As Settings
        ''' <summary>In a snapshot: the live units it was taken from, in the order of UnitLists.</summary>
        Private ReadOnly _units As New List(Of Object)

        Public Sub New(ByVal settings As Settings)
            _settings = settings
        End Sub

        Public Sub New(ByVal settings As Settings, ByVal selectedSelectable As Integer())
            Me.New(settings)
            Me.SelectedSelectable = selectedSelectable
        End Sub

        Public Sub New(ByVal settings As Settings, ByVal selectedOutdoors As Integer(), ByVal selectedConnected As Integer())
            Me.New(settings)
            Me.SelectedOutdoors = selectedOutdoors
            Me.SelectedConnected = selectedConnected
        End Sub

        Public Sub New(ByVal settings As Settings, ByVal selectedOutdoors As Integer(), ByVal selectedConnected As Integer(), ByVal selectedSelectable As Integer())
            Me.New(settings, selectedOutdoors, selectedConnected)
            Me.SelectedSelectable = selectedSelectable
        End Sub

        Public ReadOnly Property Settings As Settings
            Get
                Return _settings
            End Get
        End Property

        ''' <summary>オプション設定も復元するか</summary>
        Public Property IsOptionRestore As Boolean

        Public Property SelectedOutdoors As Integer() = New Integer() {}
        Public Property SelectedConnected As Integer() = New Integer() {}
        Public Property SelectedSelectable As Integer() = New Integer() {}

        Public Function Clone() As IState Implements IState.Clone
            ' The clone gets cloned settings and its own copies of the selection arrays. It also
            ' keeps the IsOptionRestore flag.
            Dim result As New ViewState(If(_settings Is Nothing, Nothing, _settings.Clone()),
                                        CopyOf(Me.SelectedOutdoors), CopyOf(Me.SelectedConnected), CopyOf(Me.SelectedSelectable)) _
                              With {.IsOptionRestore = Me.IsOptionRestore}
            ' Records the units of this object's settings, not of the clone. The list runs in the
            ' order of UnitLists, with each list in row order.
            If _settings IsNot Nothing Then result._units.AddRange(UnitLists(_settings).SelectMany(Function(list) list.Cast(Of Object)()))
            Return result
        End Function

        Public Sub Restore(ByVal other As IState) Implements IState.Restore
            ' The other state must be a ViewState, or DirectCast fails.
            Dim source As ViewState = DirectCast(other, ViewState)
            If _settings IsNot Nothing AndAlso source.Settings IsNot Nothing Then
                ' The snapshot is cloned again so that later edits never reach the stored history.
                Dim copy As Settings = source.Settings.Clone()
                ' Each stored unit goes back into the unit object it was taken from.
                Dim index As Integer = 0
                ' Walks the clone's lists in the same order that Clone used to record the units.
                ' The i-th cloned unit is paired with the unit recorded at the same position, and
                ' this relies on the clone having the same row counts as the snapshot.
                For Each list As IList In UnitLists(copy)
                    For i As Integer = 0 To list.Count - 1
                        Dim unit As Object = source._units(index)
                        ' index moves before the ZoneEntity check, so a skipped entry still keeps
                        ' later units paired with the right positions.
                        index += 1
                        ' A ZoneEntity entry is not copied. The list keeps the cloned object from
                        ' the copy in its place.
                        If TypeOf unit Is ZoneEntity Then Continue For
                        ' A late-bound call on Object. It copies the cloned values into the
                        ' recorded unit and then puts that unit back in the list, so anything
                        ' holding the unit sees the restored values.
                        unit.CopyFrom(list(i))
                        list(i) = unit
                    Next
                Next
                ' Each member is assigned into the existing Settings object, so its identity stays
                ' the same for everything that holds it.
                With _settings
                    .SystemSetting = copy.SystemSetting
                    .OutdoorSettings = copy.OutdoorSettings
                    .ZoneSetting = copy.ZoneSetting
                    .JointSettings = copy.JointSettings
                    .FSUnitSettings = copy.FSUnitSettings
                    .DummyCollection = copy.DummyCollection
                    .CentralControllerSetting = copy.CentralControllerSetting
                    ' The flag that decides this is read from the target, not from the snapshot.
                    If Me.IsOptionRestore Then .OptionSetting = copy.OptionSetting
                End With
            End If
            Me.SelectedOutdoors = CopyOf(source.SelectedOutdoors)
            Me.SelectedConnected = CopyOf(source.SelectedConnected)
            ' A Nothing array in the snapshot becomes an empty array here.
            Me.SelectedSelectable = CopyOf(source.SelectedSelectable)
        End Sub

        Private Shared Function UnitLists(ByVal settings As Settings) As IList()
            ' Clone and Restore both use this order. The zone is walked through its Children, not
            ' through ZoneSetting itself.
            Return {settings.OutdoorSettings, settings.ZoneSetting.Children, settings.JointSettings, settings.FSUnitSettings, settings.DummyCollection}
        End Function

        Private Shared Function CopyOf(ByVal values As Integer()) As Integer()
            ' A new array is returned, so later changes to the source array do not reach the copy.
            Return If(values Is Nothing, New Integer() {}, DirectCast(values.Clone(), Integer()))
        End Function
    End Class
End Namespace
