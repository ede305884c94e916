' Typed access to the images and the icon of Resources.resx.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Midarel.St.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _1way16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1way16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1wayCompact16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1wayCompact16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _2way16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_2way16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4jointheader16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_4jointheader16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4way16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_4way16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4wayCompact16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_4wayCompact16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _8jointheader16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_8jointheader16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Exit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Exit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ApplicationAdd16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ApplicationAdd16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CodeWindowVisualBasicInfo16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CodeWindowVisualBasicInfo16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConcealedDuct() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConcealedDuct"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConcealedDuct16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConcealedDuct16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConcealedDuctHSP() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConcealedDuctHSP"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConcealedDuctHSP16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConcealedDuctHSP16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Console() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Console"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Console16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Console16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Copy16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Copy16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cut16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cut16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Download16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Download16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DownloadFile16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DownloadFile16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DX_coil() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DX_coil"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DX_coil16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DX_coil16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIF0to10() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIF0to10"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIF0to10_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIF0to10_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFDDC() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFDDC"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFDDC16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFDDC16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFRA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFRA"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFRA16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFRA16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFTA() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFTA"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DxIFTA16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DxIFTA16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Edit16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Edit16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EntityDataModel_association_16x16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EntityDataModel_association_16x16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAIntake() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FAIntake"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAIntake16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FAIntake16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FloorStanding() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FloorStanding"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FloorStanding16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FloorStanding16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSCabinet() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSCabinet"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSCabinet16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSCabinet16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSConcealed() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSConcealed"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSConcealed16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSConcealed16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSDirect() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSDirect"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSDirect16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSDirect16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSDuct() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSDuct"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FSDuct16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FSDuct16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_4() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_4"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_4_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_4_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_6() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_6"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_6_16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_6_16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_LongPipe() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_LongPipe"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fsunit_LongPipe16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fsunit_LongPipe16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hand16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Hand16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall116() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall116"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall216() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall216"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall3"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HighWall316() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HighWall316"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HWM() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HWM"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HWM16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HWM16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indoor_1way() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indoor_1way"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indoor_1wayCompact() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indoor_1wayCompact"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indoor_2way() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indoor_2way"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indoor_4way() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indoor_4way"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indoor_4wayCompact() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indoor_4wayCompact"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property joint_4jointheader() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("joint_4jointheader"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property joint_8jointheader() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("joint_8jointheader"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveDownArrowBlack16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MoveDownArrowBlack16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveNextArrowBlack16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MoveNextArrowBlack16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveNextArrowGreen16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MoveNextArrowGreen16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MovePreviousArrowBlack16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MovePreviousArrowBlack16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MovePreviousArrowGreen16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MovePreviousArrowGreen16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MoveUpArrowBlack16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MoveUpArrowBlack16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MultiCopy16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MultiCopy16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property New16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("New16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NodeConfigure16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NodeConfigure16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OK16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Open16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Paste16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Paste16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Plugin16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Plugin16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Print_Preview16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Print_Preview16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer_Information16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer_Information16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Redo16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Redo16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ReportWithNumbers16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ReportWithNumbers16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ServerInfo16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ServerInfo16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Settings16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SlimDuct() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SlimDuct"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SlimDuct16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SlimDuct16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SpreadsheetEmpty16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SpreadsheetEmpty16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property st() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("st"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property UCKitchen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UCKitchen"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UCKitchen16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UCKitchen16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UnderCeiling() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnderCeiling"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UnderCeiling16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnderCeiling16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Undo16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Undo16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UploadFile16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UploadFile16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VerticalAHU() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VerticalAHU"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VerticalDuct() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("VerticalDuct"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WindowDialogInfo16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WindowDialogInfo16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WindowTriPaneCheck16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WindowTriPaneCheck16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property y_joint() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("y_joint"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property y_joint16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("y_joint16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_in16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_in16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_Out16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zoom_Out16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
