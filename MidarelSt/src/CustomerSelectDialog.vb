''' <summary>
''' Shows one of two customer combo boxes, chosen by the frequency given to the constructor, and
''' returns the selected value from that same box; 60 selects Customer60HzComboBox, and any other
''' value selects Customer50HzComboBox.
''' </summary>
Public Class CustomerSelectDialog

    Private _frequency As Integer
    Public ReadOnly Property SelectedCustomer() As String
        Get
            Return DirectCast(If(_frequency = 60, Customer60HzComboBox, Customer50HzComboBox).SelectedValue, String)
        End Get
    End Property

    Public Sub New(ByVal frequency As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me._frequency = frequency
        Me.Customer50HzComboBox.Visible = Not (Me._frequency = 60)
        Me.Customer60HzComboBox.Visible = (Me._frequency = 60)
    End Sub

End Class
