''' <summary>
''' Lets the user choose a copy count in a numeric box bounded by Minimum and Maximum, which default
''' to 1 and 100. Initialize applies these bounds and the starting value to the box. On OK, Check
''' validates the box, SetValues copies its value into the read-only Value, and only then is
''' DialogResult set to OK. Value therefore changes only on a successful OK.
''' </summary>
Public Class UnitCopyDialog : Inherits BaseWindow
    Private _minimum As Integer = 1
    Public Property Minimum() As Integer
        Get
            Return _minimum
        End Get
        Set(ByVal val As Integer)
            _minimum = val
        End Set
    End Property

    Private _maximum As Integer = 100
    Public Property Maximum() As Integer
        Get
            Return _maximum
        End Get
        Set(ByVal val As Integer)
            _maximum = val
        End Set
    End Property

    Private _value As Integer = 1
    Public ReadOnly Property Value() As Integer
        Get
            Return _value
        End Get
    End Property

    Private Sub OKActionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKActionButton.Click
        ' If Check or SetValues throws, DialogResult is left unset and the error is shown; an
        ' ApplicationException gets its own display path.
        Try
            Me.Check()
            SetValues()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As ApplicationException
            ShowApplicationException(ex)
        Catch ex As Exception
            ShowException(ex)
        End Try
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        ' Minimum and Maximum must be set before Initialize; Value starts at 1 and is assigned
        ' after the range, held within it.
        Me.CopyNumericUpDown.Minimum = Me._minimum
        Me.CopyNumericUpDown.Maximum = Me._maximum
        ' The value is clamped into the range; for example, with Minimum 5 and Maximum 10, the
        ' starting value 1 becomes 5.
        Me.CopyNumericUpDown.Value = Math.Max(Me.CopyNumericUpDown.Minimum, Math.Min(Me.CopyNumericUpDown.Maximum, Me._value))
    End Sub


    Private Sub Check()

        If Me.CopyNumericUpDown.Value > Me.CopyNumericUpDown.Maximum Then
            Throw New ApplicationException(Me.MessageManager.GetMessage(6).Replace("%", CStr(Me.CopyNumericUpDown.Maximum)))
        End If
    End Sub


    Private Sub SetValues()
        Me._value = Me.CopyNumericUpDown.Value
    End Sub

End Class
