<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiPrintPreviewDialog
    Inherits BaseWindow

    'Form は Dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents PrintPreviewTabControl As VALRIVIA.Framework.UI.Forms.Control.BasicTabControl

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PrintPreviewTabControl = New VALRIVIA.Framework.UI.Forms.Control.BasicTabControl()
        Me.SuspendLayout()
        '
        'PrintPreviewTabControl
        '
        Me.PrintPreviewTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewTabControl.Location = New System.Drawing.Point(0, 0)
        Me.PrintPreviewTabControl.Name = "PrintPreviewTabControl"
        Me.PrintPreviewTabControl.SelectedIndex = 0
        Me.PrintPreviewTabControl.Size = New System.Drawing.Size(634, 373)
        Me.PrintPreviewTabControl.TabIndex = 0
        '
        'MultiPrintPreviewDialog
        '
        Me.ClientSize = New System.Drawing.Size(634, 373)
        Me.Controls.Add(Me.PrintPreviewTabControl)
        Me.Name = "MultiPrintPreviewDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

End Class
