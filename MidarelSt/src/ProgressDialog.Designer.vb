<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressDialog
    Inherits BaseWindow

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter1 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Me.ProcessLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.SuspendLayout()
        '
        'ProcessLabel
        '
        Me.ProcessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        CustomFormatter1.FormatPattern = ""
        Me.ProcessLabel.CustomFormatter = CustomFormatter1
        Me.ProcessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProcessLabel.Location = New System.Drawing.Point(0, 0)
        Me.ProcessLabel.Name = "ProcessLabel"
        Me.ProcessLabel.Size = New System.Drawing.Size(400, 40)
        Me.ProcessLabel.TabIndex = 0
        Me.ProcessLabel.Text = "A file is outputted. Please wait for a while."
        Me.ProcessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ProcessLabel.Value = "A file is outputted. Please wait for a while."
        '
        'ProgressDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(400, 40)
        Me.Controls.Add(Me.ProcessLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ProgressDialog"
        Me.SavePosition = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProcessLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
End Class
