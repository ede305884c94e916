Partial Class DrawWindowBase
    Inherits WizardWindow

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DrawWindowBase))
        Dim DesignHeader1 As Midarel.St.UI.Forms.Control.Design.DesignHeader = New Midarel.St.UI.Forms.Control.Design.DesignHeader
        Dim MessageManager1 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare2 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Dim MessageManager2 As VALRIVIA.Framework.UI.Forms.Control.MessageManager = New VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Dim ColumnCompare3 As VALRIVIA.Framework.UI.Forms.Control.ColumnCompare = New VALRIVIA.Framework.UI.Forms.Control.ColumnCompare
        Me.DesignContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertJoint2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertJoint4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertJoint8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertFSUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertFSUnit4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertFSUnit6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.DesignDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.PageBreakMarkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnitDesignDraw = New Midarel.St.UI.Forms.Control.Design.DesignDraw
        Me.OutdoorSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.ConnectedSheet = New Midarel.St.UI.Forms.Control.SettingSheet
        Me.CapacityToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.InsertFSUnitLongPipeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DesignContextMenuStrip.SuspendLayout()
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DesignContextMenuStrip
        '
        Me.DesignContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertToolStripMenuItem, Me.ContextMenuToolStripSeparator1, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ContextMenuToolStripSeparator2, Me.DesignDeleteToolStripMenuItem, Me.ContextMenuToolStripSeparator3, Me.PageBreakMarkerToolStripMenuItem})
        Me.DesignContextMenuStrip.Name = "DesignContextMenuStrip"
        Me.DesignContextMenuStrip.Size = New System.Drawing.Size(226, 176)
        '
        'InsertToolStripMenuItem
        '
        Me.InsertToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertJoint2ToolStripMenuItem, Me.InsertJoint4ToolStripMenuItem, Me.InsertJoint8ToolStripMenuItem, Me.InsertFSUnitToolStripMenuItem, Me.InsertFSUnit4ToolStripMenuItem, Me.InsertFSUnit6ToolStripMenuItem, Me.InsertFSUnitLongPipeToolStripMenuItem})
        Me.InsertToolStripMenuItem.Name = "InsertToolStripMenuItem"
        Me.InsertToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.InsertToolStripMenuItem.Text = "&Insert"
        '
        'InsertJoint2ToolStripMenuItem
        '
        Me.InsertJoint2ToolStripMenuItem.Name = "InsertJoint2ToolStripMenuItem"
        Me.InsertJoint2ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertJoint2ToolStripMenuItem.Text = "Y-Joint"
        '
        'InsertJoint4ToolStripMenuItem
        '
        Me.InsertJoint4ToolStripMenuItem.Name = "InsertJoint4ToolStripMenuItem"
        Me.InsertJoint4ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertJoint4ToolStripMenuItem.Text = "4-Joint"
        '
        'InsertJoint8ToolStripMenuItem
        '
        Me.InsertJoint8ToolStripMenuItem.Name = "InsertJoint8ToolStripMenuItem"
        Me.InsertJoint8ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertJoint8ToolStripMenuItem.Text = "8-Joint"
        '
        'InsertFSUnitToolStripMenuItem
        '
        Me.InsertFSUnitToolStripMenuItem.Name = "InsertFSUnitToolStripMenuItem"
        Me.InsertFSUnitToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertFSUnitToolStripMenuItem.Text = "FS Unit"
        '
        'InsertFSUnit4ToolStripMenuItem
        '
        Me.InsertFSUnit4ToolStripMenuItem.Name = "InsertFSUnit4ToolStripMenuItem"
        Me.InsertFSUnit4ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertFSUnit4ToolStripMenuItem.Text = "Multi port FS (4-Branching)"
        '
        'InsertFSUnit6ToolStripMenuItem
        '
        Me.InsertFSUnit6ToolStripMenuItem.Name = "InsertFSUnit6ToolStripMenuItem"
        Me.InsertFSUnit6ToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertFSUnit6ToolStripMenuItem.Text = "Multi port FS (6-Branching)"
        '
        'ContextMenuToolStripSeparator1
        '
        Me.ContextMenuToolStripSeparator1.Name = "ContextMenuToolStripSeparator1"
        Me.ContextMenuToolStripSeparator1.Size = New System.Drawing.Size(222, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = My.Resources.Resources.Cut16
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.Copy16
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = My.Resources.Resources.Paste16
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'ContextMenuToolStripSeparator2
        '
        Me.ContextMenuToolStripSeparator2.Name = "ContextMenuToolStripSeparator2"
        Me.ContextMenuToolStripSeparator2.Size = New System.Drawing.Size(222, 6)
        '
        'DesignDeleteToolStripMenuItem
        '
        Me.DesignDeleteToolStripMenuItem.Image = My.Resources.Resources.Delete16
        Me.DesignDeleteToolStripMenuItem.Name = "DesignDeleteToolStripMenuItem"
        Me.DesignDeleteToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.DesignDeleteToolStripMenuItem.Text = "&Delete"
        '
        'ContextMenuToolStripSeparator3
        '
        Me.ContextMenuToolStripSeparator3.Name = "ContextMenuToolStripSeparator3"
        Me.ContextMenuToolStripSeparator3.Size = New System.Drawing.Size(222, 6)
        '
        'PageBreakMarkerToolStripMenuItem
        '
        Me.PageBreakMarkerToolStripMenuItem.Name = "PageBreakMarkerToolStripMenuItem"
        Me.PageBreakMarkerToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.PageBreakMarkerToolStripMenuItem.Text = "&Add a page break marker"
        '
        'UnitDesignDraw
        '
        Me.UnitDesignDraw.BorderColor = System.Drawing.SystemColors.Window
        Me.UnitDesignDraw.ContextMenuStrip = Me.DesignContextMenuStrip
        DesignHeader1.Article = ""
        DesignHeader1.DesignID = ""
        DesignHeader1.DesignMemo = ""
        DesignHeader1.DesignSize = ""
        DesignHeader1.FileID = "VALRIVIA"
        DesignHeader1.LabelHeight = 384
        DesignHeader1.LabelWidth = 384
        DesignHeader1.PaperHeight = 0
        DesignHeader1.PaperWidth = 0
        DesignHeader1.SpaceBottom = 0
        DesignHeader1.SpaceLeft = 0
        DesignHeader1.SpaceLeftMargin = 0
        DesignHeader1.SpaceRight = 0
        DesignHeader1.SpaceTop = 0
        DesignHeader1.SpaceTopMargin = 0
        DesignHeader1.Version = "100"
        Me.UnitDesignDraw.DesignHeader = DesignHeader1
        Me.UnitDesignDraw.DesignHeight = 26
        Me.UnitDesignDraw.DesignWidth = 26
        Me.UnitDesignDraw.DxfScale = 1.0!
        Me.UnitDesignDraw.EditMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.EditModes.[Select]
        Me.UnitDesignDraw.EventMask = CType(-1, Midarel.St.UI.Forms.Control.Design.DesignDraw.EventMasks)
        Me.UnitDesignDraw.GridColor = System.Drawing.Color.Black
        Me.UnitDesignDraw.GridHeight = 20
        Me.UnitDesignDraw.GridShow = False
        Me.UnitDesignDraw.GridStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.GridStyles.Dotted
        Me.UnitDesignDraw.GridWidth = 20
        Me.UnitDesignDraw.Location = New System.Drawing.Point(12, 12)
        Me.UnitDesignDraw.Name = "UnitDesignDraw"
        Me.UnitDesignDraw.ObjectAngle = 0
        Me.UnitDesignDraw.ObjectBackColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectBackStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectBackStyles.Transparent
        Me.UnitDesignDraw.ObjectBottom = 0
        Me.UnitDesignDraw.ObjectCurrent = 0
        Me.UnitDesignDraw.ObjectDirection = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectDirections.P0
        Me.UnitDesignDraw.ObjectFillColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectFillStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectFillStyles.Transparent
        Me.UnitDesignDraw.ObjectFontBold = False
        Me.UnitDesignDraw.ObjectFontItalic = False
        Me.UnitDesignDraw.ObjectFontName = Nothing
        Me.UnitDesignDraw.ObjectFontSize = 0
        Me.UnitDesignDraw.ObjectFontUnderline = False
        Me.UnitDesignDraw.ObjectHAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectHAlignments.HideWrap
        Me.UnitDesignDraw.ObjectHotSpot = False
        Me.UnitDesignDraw.ObjectLeft = 0
        Me.UnitDesignDraw.ObjectLineColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectLineStyle = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectLineStyles.Transparent
        Me.UnitDesignDraw.ObjectLineWidth = 0
        Me.UnitDesignDraw.ObjectLocked = False
        Me.UnitDesignDraw.ObjectName = Nothing
        Me.UnitDesignDraw.ObjectRight = 0
        Me.UnitDesignDraw.ObjectState = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectStatus.Normal
        Me.UnitDesignDraw.ObjectText = Nothing
        Me.UnitDesignDraw.ObjectTextColor = System.Drawing.Color.Empty
        Me.UnitDesignDraw.ObjectTop = 0
        Me.UnitDesignDraw.ObjectType = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectTypes.Rectangle
        Me.UnitDesignDraw.ObjectVAlignment = Midarel.St.UI.Forms.Control.Design.DesignDraw.ObjectVAlignments.[Top]
        Me.UnitDesignDraw.ObjectVisible = False
        Me.UnitDesignDraw.PictureOptions = 128
        Me.UnitDesignDraw.PicXOfs = 0
        Me.UnitDesignDraw.PicXSize = 26
        Me.UnitDesignDraw.PicYOfs = 0
        Me.UnitDesignDraw.PicYSize = 26
        Me.UnitDesignDraw.ScaleMode = Midarel.St.UI.Forms.Control.Design.DesignDraw.ScaleModes.Pixel
        Me.UnitDesignDraw.ShortcutMenu = False
        Me.UnitDesignDraw.Size = New System.Drawing.Size(74, 72)
        Me.UnitDesignDraw.TabIndex = 17
        Me.UnitDesignDraw.UseHandTool = False
        Me.UnitDesignDraw.Zoom = 1
        Me.UnitDesignDraw.ZoomMax = 2
        Me.UnitDesignDraw.ZoomMin = 0.25!
        '
        'OutdoorSheet
        '
        Me.OutdoorSheet.AllowDragDropRange = False
        Me.OutdoorSheet.AllowDropDown = False
        Me.OutdoorSheet.Data = CType(resources.GetObject("OutdoorSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.OutdoorSheet.Location = New System.Drawing.Point(214, 12)
        MessageManager1.Resource = Nothing
        Me.OutdoorSheet.MessageManager = MessageManager1
        Me.OutdoorSheet.Name = "OutdoorSheet"
        Me.OutdoorSheet.Size = New System.Drawing.Size(74, 72)
        Me.OutdoorSheet.SortEnabled = False
        Me.OutdoorSheet.SortKey = -1
        Me.OutdoorSheet.SortKeyCompare = ColumnCompare2
        Me.OutdoorSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.OutdoorSheet.TabIndex = 18
        '
        'ConnectedSheet
        '
        Me.ConnectedSheet.AllowDragDropRange = False
        Me.ConnectedSheet.AllowDrop = True
        Me.ConnectedSheet.AllowDropDown = False
        Me.ConnectedSheet.Data = CType(resources.GetObject("ConnectedSheet.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.ConnectedSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.Body)
        Me.ConnectedSheet.DragDropStartArea.Add(GrapeCity.Win.ElTabelle.SheetArea.Row)
        Me.ConnectedSheet.Location = New System.Drawing.Point(112, 12)
        MessageManager2.Resource = Nothing
        Me.ConnectedSheet.MessageManager = MessageManager2
        Me.ConnectedSheet.Name = "ConnectedSheet"
        Me.ConnectedSheet.SheetType = Midarel.St.UI.Forms.Control.SettingSheet.SheetTypes.Connected
        Me.ConnectedSheet.Size = New System.Drawing.Size(74, 72)
        Me.ConnectedSheet.SortEnabled = False
        Me.ConnectedSheet.SortKey = -1
        Me.ConnectedSheet.SortKeyCompare = ColumnCompare3
        Me.ConnectedSheet.SortKeyOrder = GrapeCity.Win.ElTabelle.SortOrder.Ascending
        Me.ConnectedSheet.TabIndex = 19
        '
        'InsertFSUnitLongPipeToolStripMenuItem
        '
        Me.InsertFSUnitLongPipeToolStripMenuItem.Name = "InsertFSUnitLongPipeToolStripMenuItem"
        Me.InsertFSUnitLongPipeToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.InsertFSUnitLongPipeToolStripMenuItem.Text = "Single port FS (long piping)"
        '
        'DrawWindowBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 305)
        Me.Controls.Add(Me.OutdoorSheet)
        Me.Controls.Add(Me.ConnectedSheet)
        Me.Controls.Add(Me.UnitDesignDraw)
        Me.Name = "DrawWindowBase"
        Me.Text = "DrawWindowBase"
        Me.DesignContextMenuStrip.ResumeLayout(False)
        CType(Me.OutdoorSheet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConnectedSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DesignContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertJoint2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertJoint4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertJoint8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DesignDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents UnitDesignDraw As Midarel.St.UI.Forms.Control.Design.DesignDraw
    Protected WithEvents OutdoorSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Protected WithEvents ConnectedSheet As Midarel.St.UI.Forms.Control.SettingSheet
    Friend WithEvents ContextMenuToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PageBreakMarkerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CapacityToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents InsertFSUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFSUnit4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFSUnit6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFSUnitLongPipeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
