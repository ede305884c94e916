Imports System.ComponentModel
Imports System.Globalization
Imports VALRIVIA.Framework.Globalization.Localizer

''' <summary>
''' 番号でメッセージを引き、メッセージボックスに表示します。メッセージ n は Resource のうち
''' Control が n (10 進) の項目の Text で、書式引数があれば String.Format で埋めます。
''' </summary>
Public Class MessageManager

    ' The owner form; the boxes are shown over it and take its title. Read by name elsewhere.
    Private _owner As Form

    Private _resource As ResourceCollection

    ' The collection set last on any manager. A manager without its own (such as one a designer
    ' made for a sheet) reads this one.
    Private Shared _lastResource As ResourceCollection

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(ByVal owner As Form)
        _owner = owner
    End Sub

    <Browsable(False)> _
    Public Property Resource() As ResourceCollection
        Get
            Return _resource
        End Get
        Set(ByVal value As ResourceCollection)
            _resource = value
            If value IsNot Nothing Then
                _lastResource = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' メッセージ no の文言を返します。args があれば書式を埋めます。無い番号は空文字です。
    ''' </summary>
    Public Function GetMessage(ByVal no As Integer, ByVal ParamArray args() As Object) As String
        Dim resource As ResourceCollection = If(_resource, _lastResource)
        If resource Is Nothing Then
            Return String.Empty
        End If
        Dim entity As ResourceEntity = resource.GetResourceEntity(New ResourceEntity(Nothing, no.ToString(CultureInfo.InvariantCulture)))
        If entity Is Nothing OrElse entity.Text Is Nothing Then
            Return String.Empty
        End If
        If args Is Nothing OrElse args.Length = 0 Then
            Return entity.Text
        End If
        Return String.Format(entity.Text, args)
    End Function

    ''' <summary>
    ''' メッセージ no を表示し、押されたボタンを返します。
    ''' </summary>
    Public Function Show(ByVal no As Integer, _
                         Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                         Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.None, _
                         Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As DialogResult
        Dim text As String = GetMessage(no)
        If _owner Is Nothing Then
            Return MessageBox.Show(text, Application.ProductName, buttons, icon, defaultButton)
        End If
        Return MessageBox.Show(_owner, text, _owner.Text, buttons, icon, defaultButton)
    End Function

End Class
