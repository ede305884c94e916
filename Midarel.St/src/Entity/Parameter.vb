' Holds the application-wide parameter object: the project entity, product name and mode flags.
' Only Project, written as element ProjectEntity, and ProductName take part in XML serialization.
' RestoreOptions can run only while the project has no registered options. It registers the
' current option entity as the default, then opens each existing history file, links the file's
' option setting by GUID to a matching or newly added registered option, and writes the file back.
' GetOptionSettingOrDefault later resolves GUIDs against that registered list.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' アプリケーション設定を表すクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Parameter

        ''' <summary>
        ''' 既定のオプション名です。
        ''' </summary>
        ''' <remarks></remarks>
        Public Const DefaultOptionName As String = "Default"

        ''' <summary>
        ''' アプリケーション設定を取得、または設定します。
        ''' </summary>
        ''' <value>アプリケーション設定を表すオブジェクト</value>
        ''' <returns>アプリケーション設定を表すオブジェクト</returns>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public Property Settings() As Midarel.Entity.Settings

        ''' <summary>
        ''' 系統設定を取得、または設定します。
        ''' </summary>
        ''' <value>系統設定を表すオブジェクト</value>
        ''' <returns>系統設定を表すオブジェクト</returns>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public Property Equipment() As Midarel.Entity.EquipmentEntity

        ''' <summary>
        ''' プロジェクト設定を取得、または設定します。
        ''' </summary>
        ''' <value>プロジェクト設定を表すオブジェクト</value>
        ''' <returns>プロジェクト設定を表すオブジェクト</returns>
        ''' <remarks></remarks>
        <XmlElement("ProjectEntity")> _
        Public Property Project() As ProjectEntity

        ''' <summary>
        ''' 機密モードを示す値を取得、または設定します。
        ''' </summary>
        ''' <value>機密モードの場合、Trueを設定。</value>
        ''' <returns>機密モードの場合、Trueを返す。</returns>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public Property IsSecretMode() As Boolean

        ''' <summary>
        ''' 製品名を取得、または設定します。
        ''' </summary>
        ''' <value>製品名</value>
        ''' <returns>製品名</returns>
        ''' <remarks></remarks>
        Public Property ProductName() As String

        ''' <summary>
        ''' 熟練者扱いのプログラムを実行中かどうか
        ''' </summary>
        ''' <returns></returns>
        ''' <value></value>
        ''' <remarks></remarks>
        <XmlIgnore()> _
        Public Property IsProfessionalMode() As Boolean = False

        ''' <summary>
        ''' 実行モードを取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>実行モード</returns>
        ''' <remarks>イベントログに残すための処理を追加 2014/06/30</remarks>
        Public ReadOnly Property RunMode() As String
            Get
                ' Yields an empty string in normal mode and "Professional" only when
                ' IsProfessionalMode is set.
                If Not Me.IsProfessionalMode Then
                    Return String.Empty
                End If
                Return "Professional"
            End Get
        End Property


        ''' <summary>
        ''' オプション設定を戻すことが可能な場合、Trueを返します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>オプション設定を戻すことが可能な場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanRestoreOptions() As Boolean
            Get
                ' _project is the backing field of the Project auto-property, so this reads the
                ' same collection. Restoring is allowed only while no options are registered, and
                ' RestoreOptions itself ends that by adding the default entry.
                Return (Me._project.OptionCollection.Count = 0)
            End Get
        End Property

        ''' <summary>
        ''' オプション設定を戻します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub RestoreOptions()
            ' The guard stops a second call from adding a second default entry, so callers should
            ' check CanRestoreOptions first.
            If Not Me.CanRestoreOptions Then
                Throw New InvalidOperationException("現在のアプリケーション設定ではオプションを復元できません。")
            End If

            Dim option1 As Midarel.Entity.OptionEntity = Me.Project.OptionEntity.Clone()
            option1.Name = Parameter.DefaultOptionName
            ' Added while the collection is empty, so option1 is the entry
            ' GetOptionSettingOrDefault falls back to when a GUID has no match.
            Me.Project.OptionCollection.Add(option1)


            'I-5と比較し、一致していればそのまま使用。存在しなければ追加して使用
            Dim settingsList = _
              From history In Me.Project.HistoryCollection _
                Where System.IO.File.Exists(history.FilePath) _
                Select New With {Key .History = history, _
                                 Key .Settings = (New Manager.SettingManager).Read(history.FilePath)}

            ' Two options count as the same when currency unit, decimal digits, temperature unit
            ' and diameter unit match and their Condition objects are Equal; any other option
            ' fields are ignored.
            Dim compare = _
              Function(x As Midarel.Entity.OptionEntity, y As Midarel.Entity.OptionEntity) _
                (x.View.CurrencyUnit = y.View.CurrencyUnit _
                AndAlso x.View.DecimalDigit = y.View.DecimalDigit _
                AndAlso x.View.TemperatureUnit = y.View.TemperatureUnit _
                AndAlso x.View.DiameterUnit = y.View.DiameterUnit) AndAlso _
                x.Condition.Equals(y.Condition)

            ' The query is lazy, so each history file is read by SettingManager as the loop
            ' reaches it. History entries whose file no longer exists are skipped and their files
            ' are left untouched.
            For Each e In settingsList
                ' Only option1 is compared, so two history files with the same non-default options
                ' each add their own registered entry.
                If compare(e.Settings.OptionSetting, option1) Then
                    e.Settings.OptionSetting.Guid = option1.Guid
                Else
                    Dim optionEntity As Midarel.Entity.OptionEntity = e.Settings.OptionSetting.Clone()
                    optionEntity.Name = e.Settings.SystemSetting.PropertyName
                    ' A fresh GUID gives each added entry its own key for
                    ' GetOptionSettingOrDefault.
                    optionEntity.Guid = System.Guid.NewGuid.ToString
                    Me.Project.OptionCollection.Add(optionEntity)
                    e.Settings.OptionSetting.Guid = optionEntity.Guid
                End If

                Dim sm As New Manager.SettingManager()
                ' Every existing history file is rewritten, matched or not, so its stored option
                ' GUID points into the project's registered list.
                sm.Write(e.History.FilePath, e.Settings, False)

            Next
        End Sub

        ''' <summary>
        ''' オプション設定を取得します。一致するオプション設定がない場合、既定設定を返します。
        ''' </summary>
        ''' <param name="optionGuid">検索するオプション設定のGUID</param>
        ''' <returns>オプション設定</returns>
        ''' <remarks></remarks>
        Public Function GetOptionSettingOrDefault(optionGuid As String) As Midarel.Entity.OptionEntity
            ' When no entry's Guid equals optionGuid, the first registered option is returned.
            ' With an empty collection First throws InvalidOperationException, so at least one
            ' option must be registered, for example by RestoreOptions.
            Return If(Me.Project.OptionCollection.FirstOrDefault(Function(o) o.Guid = optionGuid), _
                Me.Project.OptionCollection.First())
        End Function

        'コンストラクタ
        Public Sub New()
            ' A fresh Parameter has a ProjectEntity, so Project and CanRestoreOptions can be used
            ' before any deserialization.
            _project = New ProjectEntity
            _isSecretMode = False
        End Sub

    End Class

End Namespace
