''' <summary>
''' Asks whether files whose names already exist in the destination should be replaced or skipped.
''' The caller sets the four properties before the dialog is shown, and Initialize reads them to
''' fill the message texts, the folder-name links and the full-path tooltips. Either command button
''' records the choice in AllowReplacing and closes with OK, so OK by itself does not mean replace.
''' </summary>
Public Class FileTaskDialog
	Inherits BaseWindow

	<System.ComponentModel.Browsable(False)>
	Property SourceDirectory As String
	<System.ComponentModel.Browsable(False)>
	Property DestinationDirectory As String
	<System.ComponentModel.Browsable(False)>
	Property SameNamesCount As Integer
	<System.ComponentModel.Browsable(False)>
	Property AllowReplacing As Boolean

	Private Sub SourceLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles SourceLinkLabel.LinkClicked
		' Passes the full stored path to the shell to open, although the link shows only the last
		' folder name.
		System.Diagnostics.Process.Start(Me.SourceDirectory)
	End Sub

	Private Sub DestinationLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles DestinationLinkLabel.LinkClicked
		System.Diagnostics.Process.Start(Me.DestinationDirectory)
	End Sub

	Private Sub ReplaceCommandLinkButton_Click(sender As Object, e As EventArgs) Handles ReplaceCommandLinkButton.Click
		Me.AllowReplacing = True
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Private Sub SkipCommandLinkButton_Click(sender As Object, e As EventArgs) Handles SkipCommandLinkButton.Click
		Me.AllowReplacing = False
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	Protected Overrides Sub Initialize()
		MyBase.Initialize()

		' The clash count is passed as a message argument, so both texts can state how many names
		' collide.
		Me.MovingFromLabel.Text = Me.MessageManager.GetMessage(3601, Me.SameNamesCount)
		Me.DestinationHasLabel.Text = Me.MessageManager.GetMessage(3602, Me.SameNamesCount)

		' GetFileName returns the last path segment, so a path that ends in a separator gives an
		' empty label; the tooltip still shows the full path.
		Me.SourceLinkLabel.Text = System.IO.Path.GetFileName(Me.SourceDirectory)
		Me.DestinationLinkLabel.Text = System.IO.Path.GetFileName(Me.DestinationDirectory)

		Me.DirectoryToolTip.SetToolTip(Me.SourceLinkLabel, Me.SourceDirectory)
		Me.DirectoryToolTip.SetToolTip(Me.DestinationLinkLabel, Me.DestinationDirectory)

		Me.ReplaceCommandLinkButton.HeaderText = Me.MessageManager.GetMessage(3603)
		Me.SkipCommandLinkButton.HeaderText = Me.MessageManager.GetMessage(3604)
	End Sub

End Class
