' Shows the check sheet for one outdoor setting, chosen by its number. Both Initialize and a
' change of CurrentOutdoorNo call SetValue, which looks the number up in Parameter.Settings. If a
' setting is found, SetValue fills the sheet through a CheckViewer; otherwise it clears the sheet.
' Initialize gives the sheet the window's MessageManager before the first fill.
Partial Public Class InformationDisplayDialog
    Inherits BaseWindow

#Region "Constructor"
    Public Sub New()
        MyBase.New
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private _currentOutdoorNo As Integer

    <ComponentModel.Browsable(False)> _
    Public Property CurrentOutdoorNo() As Integer
        Get
            Return _currentOutdoorNo
        End Get
        Set(ByVal value As Integer)
            ' Assigning the same number again does not rebuild the sheet.
            If _currentOutdoorNo = value Then
                Exit Property
            End If
            _currentOutdoorNo = value
            SetValue()
        End Set
    End Property
#End Region

#Region " Initialize "
    ''' <summary>
    ''' 画面の初期処理を行います。
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        Me.CheckSheet.MessageManager = Me.MessageManager
        SetValue()
    End Sub
#End Region

    Public Sub SetValue()
        '設定の取得
        Dim _settings As Midarel.Entity.Settings = ToNormal(Parameter.Settings)
        Dim outdoor As Midarel.Entity.OutdoorSetting
        ' The lookup reads Parameter.Settings directly, while the viewer and details use the
        ' converted copy held in _settings.
        outdoor = Parameter.Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
        Dim viewer As Sheets.CheckViewer = New Sheets.CheckViewer(Me.CheckSheet, _settings, Parameter.Equipment)
        ' An unknown number clears the sheet, so values from a previous outdoor setting never stay
        ' on screen.
        If Not outdoor Is Nothing Then
            Dim details As Entity.OutdoorDetails = New Entity.OutdoorDetails(outdoor, _settings, Parameter.Equipment)
            ' The sheet style is applied before the values are written into it.
            viewer.ChangeSheetStyle()
            viewer.SetValue(details)
        Else
            viewer.Clear()
        End If
    End Sub
End Class
