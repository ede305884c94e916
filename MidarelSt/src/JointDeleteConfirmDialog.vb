''' <summary>
''' Asks which joints to delete. Each of the three buttons stores a JointDeleteCase and sets
''' DialogResult to OK, which closes a dialog shown modally. DeleteCase is only meaningful after an
''' OK result.
''' </summary>
Public Class JointDeleteConfirmDialog
    Inherits BaseWindow

#Region " Constructors "
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
#End Region

#Region " Event "
    ''' <summary>
    ''' Set only by the button handlers below. Until a button is clicked it holds the enum's default
    ''' value.
    ''' </summary>
    Private _deleteCase As JointDeleteCase
#End Region

#Region " Property "
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DeleteCase() As JointDeleteCase
        Get
            Return Me._deleteCase
        End Get
    End Property
#End Region

    Private Sub AllDeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllDeleteButton.Click
        Me._deleteCase = JointDeleteCase.All
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub UpperDeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperDeleteButton.Click
        Me._deleteCase = JointDeleteCase.Upper
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' The handler's name differs from its button, but the Handles clause wires it to
    ''' LowerDeleteButton.
    ''' </summary>
    Private Sub LowerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerDeleteButton.Click
        Me._deleteCase = JointDeleteCase.Lower
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
