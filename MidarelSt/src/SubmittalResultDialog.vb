' Shows the result of a submittal operation in a window with two sheets, one for succeeded and one
' for failed files. The caller must set Successes, Failures and SubmittalOperation before
' Initialize runs, because Initialize reads them. InitializeCaption chooses the window and group
' box captions from message pairs based on the operation. InitializeSheet fills each sheet through
' its own SubmittalResultViewer.
Imports VALRIVIA.Framework.UI.Forms


Public Class SubmittalResultDialog
    Inherits BaseWindow

    ''' <summary>
    ''' Read only in InitializeSheet, so assigning it after Initialize does not change the displayed
    ''' sheet.
    ''' </summary>
    Private _Successes As IEnumerable(Of Submittal.SubmittalFileInfo)
    Private _Failures As IEnumerable(Of Submittal.SubmittalFileInfo)
    Private _SubmittalOperation As Submittal.SubmittalOperation

#Region " Constructors "

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#End Region '
#Region " Properties "

    <ComponentModel.Browsable(False)> _
    Public Property Successes() As IEnumerable(Of Submittal.SubmittalFileInfo)
        Get
            Return Me._Successes
        End Get
        Set(ByVal value As IEnumerable(Of Submittal.SubmittalFileInfo))
            Me._Successes = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property Failures() As IEnumerable(Of Submittal.SubmittalFileInfo)
        Get
            Return Me._Failures
        End Get
        Set(ByVal value As IEnumerable(Of Submittal.SubmittalFileInfo))
            Me._Failures = value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property SubmittalOperation() As Submittal.SubmittalOperation
        Get
            Return Me._SubmittalOperation
        End Get
        Set(ByVal value As Submittal.SubmittalOperation)
            Me._SubmittalOperation = value
        End Set
    End Property

#End Region '
#Region " Methods "

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        Me.InitializeCaption()

        Me.InitializeSheet()
    End Sub

    Private Sub InitializeCaption()
        Dim b As Boolean

        ' b is True only for Import. Every other operation value takes the second message of each
        ' pair.
        b = (Me.SubmittalOperation = Submittal.SubmittalOperation.Import)

        ' Message numbers come in pairs, Import first: 3801/3802 for the title, 3803/3804 for the
        ' success box and 3805/3806 for the failure box.
        Me.Text = Me.MessageManager.GetMessage(If(b, 3801, 3802))
        Me.SuccessesGroupBox.Text = Me.MessageManager.GetMessage(If(b, 3803, 3804))
        Me.FailuresGroupBox.Text = Me.MessageManager.GetMessage(If(b, 3805, 3806))
    End Sub

    Private Sub InitializeSheet()
        Dim viewer As Sheets.SubmittalResultViewer

        ' Each viewer is bound to the sheet given to its constructor. Reusing the variable for the
        ' failures sheet leaves the success sheet's contents as already set.
        viewer = New Sheets.SubmittalResultViewer(Me.SuccessesSheet)
        viewer.SetValue(Me.Successes)
        viewer = New Sheets.SubmittalResultViewer(Me.FailuresSheet)
        viewer.SetValue(Me.Failures)
    End Sub

#End Region '
End Class
