<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SplashWindow
    Inherits VALRIVIA.Framework.UI.Forms.Control.AbstractForm

    'この Form がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomFormatter3 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim CustomFormatter4 As VALRIVIA.Framework.Globalization.Formatter.CustomFormatter = New VALRIVIA.Framework.Globalization.Formatter.CustomFormatter
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashWindow))
        Me.CopyrightLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.VersionLabel = New VALRIVIA.Framework.UI.Forms.Control.BasicLabel
        Me.SuspendLayout()
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CopyrightLabel.BackColor = System.Drawing.Color.Transparent
        CustomFormatter3.FormatPattern = ""
        Me.CopyrightLabel.CustomFormatter = CustomFormatter3
        Me.CopyrightLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CopyrightLabel.ForeColor = System.Drawing.Color.Black
        Me.CopyrightLabel.Location = New System.Drawing.Point(157, 302)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.Size = New System.Drawing.Size(311, 33)
        Me.CopyrightLabel.TabIndex = 0
        Me.CopyrightLabel.Text = "Copyright (C) 2006-2010 Example Corporation." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " All Rights Reserved."
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CopyrightLabel.Value = "Copyright (C) 2006-2010 Example Corporation." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " All Rights Reserved."
        '
        'VersionLabel
        '
        Me.VersionLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.VersionLabel.BackColor = System.Drawing.Color.Transparent
        CustomFormatter4.FormatPattern = ""
        Me.VersionLabel.CustomFormatter = CustomFormatter4
        Me.VersionLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.ForeColor = System.Drawing.Color.Black
        Me.VersionLabel.Location = New System.Drawing.Point(157, 338)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(311, 13)
        Me.VersionLabel.TabIndex = 1
        Me.VersionLabel.Text = "Version 0.0.0.0"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.VersionLabel.Value = "Version 0.0.0.0"
        '
        'SplashWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(480, 360)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SplashWindow"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CopyrightLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
    Friend WithEvents VersionLabel As VALRIVIA.Framework.UI.Forms.Control.BasicLabel
End Class
