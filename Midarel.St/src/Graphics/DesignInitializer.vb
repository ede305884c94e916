Imports Midarel.St.Entity

Namespace Graphics
    ''' <summary>
    ''' 室外機 1 台分の配管図 (DrawLineageEntity) を設定から組み立てます。
    ''' 分岐管・切替ユニット・ダミー・室内機に保存された描画キー、親キー、位置、分岐数から木を復元し、
    ''' isFill のときは空いている分岐をダミーで埋めます (室内機はダミーへ置いて図に載せます)。
    ''' </summary>
    Friend Class DesignInitializer

        Private _manager As DesignManager
        ''' <summary>
        ''' The output map, keyed by outdoor unit number. Initialize replaces the entry for the
        ''' number it builds and leaves all other entries alone.
        ''' </summary>
        Private _drawObject As Dictionary(Of Integer, DrawLineageEntity)
        Private _settings As Midarel.Entity.Settings
        Private _equipment As Midarel.Entity.EquipmentEntity

        Public Sub New(ByVal manager As DesignManager, ByVal drawObject As Dictionary(Of Integer, DrawLineageEntity),
                       ByVal settings As Midarel.Entity.Settings, ByVal equipment As Midarel.Entity.EquipmentEntity)
            _manager = manager
            _drawObject = drawObject
            _settings = settings
            _equipment = equipment
        End Sub

        Public Sub Initialize(ByVal no As Integer, ByVal isFill As Boolean)
            Dim outdoorSetting As Midarel.Entity.OutdoorSetting = _settings.OutdoorSettings.GetOutdoorSetting(no)
            ' An unknown number returns early and leaves any existing entry in _drawObject
            ' unchanged.
            If outdoorSetting Is Nothing Then Return

            Dim outdoor As New OutdoorDetails(outdoorSetting, _settings, _equipment)
            Dim lineage As New DrawLineageEntity(no)
            Dim root As New DrawItemEntity(outdoor, no)
            root.Column = 0
            root.Row = 0
            root.MaxChildrenCount = outdoor.Branch
            lineage.AddDrawItem(root)

            ' 図に保存された機器を、親が先に追加されるように列・子番号の順で復元する。
            Dim pending As New List(Of IUnit)
            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                If joint.DrawOutdoorUnitNo = no Then pending.Add(New JointDetails(joint, _settings, _equipment))
            Next
            For Each fsUnit As Midarel.Entity.FSUnitSetting In _settings.FSUnitSettings
                If fsUnit.DrawOutdoorUnitNo = no Then pending.Add(New FSUnitDetails(fsUnit, _settings, _equipment))
            Next
            For Each dummy As Midarel.Entity.DummyEntity In _settings.DummyCollection
                If dummy.DrawOutdoorUnitNo = no Then pending.Add(New DummyDetails(dummy, _settings, _equipment))
            Next
            Dim indoors As New List(Of IndoorDetails)(outdoor.ConnectedIndoorDetails)
            For Each indoor As IndoorDetails In indoors
                ' Indoor units that have an empty parent key are not restored from saved positions
                ' here.
                If indoor.DrawOutdoorUnitNo = no AndAlso Not String.IsNullOrEmpty(indoor.DrawParentKey) Then pending.Add(indoor)
            Next
            ' Sorting by column and then by child index lets most units find a parent that was
            ' already added in the same pass.
            pending.Sort(Function(x, y) If(x.Column <> y.Column, x.Column.CompareTo(y.Column), x.ChildIndex.CompareTo(y.ChildIndex)))

            Dim added As Boolean = True
            ' Each pass adds every pending unit whose parent key now resolves in the lineage. The
            ' loop stops when a pass adds nothing, so units whose parent never appears are left
            ' out of the diagram instead of looping forever.
            Do While added AndAlso pending.Count > 0
                added = False
                For Each unit As IUnit In pending.ToArray()
                    Dim parent As DrawItemEntity = lineage(unit.DrawParentKey)
                    If parent Is Nothing Then Continue For
                    AddItem(lineage, unit, parent, unit.Column, unit.Row, unit.ChildIndex)
                    pending.Remove(unit)
                    added = True
                Next
            Loop

            ' 空いている分岐 (室外機の配管 1 本と、分岐管・切替ユニットの残りの分岐) をダミーで埋める。
            ' 室内機はダミーへ配置して図に載せる。
            If isFill Then
                ' Makes sure the outdoor unit has at least one branch to fill, even when its
                ' Branch is 0.
                root.MaxChildrenCount = Math.Max(1, root.MaxChildrenCount)
                ' The items are copied to an array first, so the dummies that AddDummy places
                ' during the loop are not visited themselves.
                For Each item As DrawItemEntity In lineage.Items.ToArray()
                    If item.Type = DataType.Outdoor OrElse item.Type = DataType.Joint OrElse item.Type = DataType.FSUnit Then
                        _manager.AddDummy(lineage, item.MaxChildrenCount, item)
                    End If
                Next
            End If

            ' Replaces any lineage that was previously stored for this number.
            _drawObject(no) = lineage
        End Sub

        Private Sub AddItem(ByVal lineage As DrawLineageEntity, ByVal unit As IUnit, ByVal parent As DrawItemEntity,
                            ByVal column As Integer, ByVal row As Integer, ByVal index As Integer)
            Dim branch As Integer = unit.Branch
            Dim hasLongPipe As Boolean = unit.HasLongPipe
            ' Takes the unit's own branch count and long-pipe flag. The position values come from
            ' the caller, which passes in the saved column, row and child index.
            Dim item As New DrawItemEntity(unit, lineage.No)
            item.Parent = parent
            item.Column = column
            item.Row = row
            item.Index = index
            item.MaxChildrenCount = branch
            item.HasLongPipe = hasLongPipe
            lineage.AddDrawItem(item)
        End Sub
    End Class
End Namespace
