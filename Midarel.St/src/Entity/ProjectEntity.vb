' Holds per-project data: language, frequency, customer and vendor, document paths and links, the
' history of files used, the current option entity and the registered option list, plus two
' message-suppression flags. Scalar values use explicit backing fields with simple accessors. The
' collections are exposed as get-only properties that return one instance created with the object;
' XmlSerializer fills that instance in place when reading, and callers modify it directly. Of the
' accessors shown, only the Language setter has a side effect: it raises LanguageChanged when the
' value actually changes.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Entity
    ''' <summary>
    ''' 空調システムでのプロジェクトを表すクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ProjectEntity
        Inherits VALRIVIA.Framework.AbstractEntity

        ''プロジェクトの言語
        Private _language As String = String.Empty
        ''プロジェクトの周波数
        Private _frequency As Integer = 50
        ''プロジェクトのお客様
        Private _customer As String = String.Empty
        ''プロジェクトの販売元
        Private _vendor As String = String.Empty
        ''プロジェクトで利用するファイルの履歴リスト
        Private _historyCollection As New HistoryCollection
        ''オプション設定
        Private _optionEntity As New Midarel.Entity.OptionEntity
        ''登録済みのオプション一覧
        Private _optionCollection As New Midarel.Entity.OptionCollection
        ''表示設定
        Private _viewSetting As New List(Of Boolean)
        ''プロジェクトで利用するドキュメントパス
        Private _documentsPath As String = String.Empty
        ''プロジェクトで利用するアドレスリンク
        Private _urlLinkAddress As String = VALRIVIA.Framework.Util.AppUtils.GetAppSetting("DefaultUrl")
        ''ローカルドキュメントリンクの情報
        Private _localDocumentLinks As New DocumentLinkCollection


#Region " 言語変更時の処理 "

        ''' <summary>
        ''' 言語が変更されたときに発生します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Event LanguageChanged As EventHandler

        ''' <summary>
        ''' 言語プロパティの値が変わった時に、LanguageChangedイベントを発生させます。
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub OnLanguageChanged()
            ' The sender is the project itself, and handlers run synchronously inside the Language
            ' setter before it returns.
            RaiseEvent LanguageChanged(Me, New EventArgs())
        End Sub

#End Region

        ''' <summary>
        ''' 言語を取得、または設定します。言語が異なる場合、LanguageChangedイベントを発生させます。
        ''' </summary>
        ''' <value>言語</value>
        ''' <returns>言語</returns>
        ''' <remarks></remarks>
        Public Property Language() As String
            Get
                Return Me._language
            End Get
            Set(value As String)
                ' VB string equality treats Nothing and an empty string as equal, so assigning
                ' Nothing while the language is empty neither stores the value nor raises the
                ' event. Assigning the same language twice raises the event once.
                If Not Me._language = value Then
                    ' The value is stored before the event is raised, so handlers that read
                    ' Language see the new value.
                    Me._language = value
                    Me.OnLanguageChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' 周波数を取得、または設定します。
        ''' </summary>
        ''' <value>周波数</value>
        ''' <returns>周波数</returns>
        ''' <remarks></remarks>
        Public Property Frequency() As Integer
            Get
                Return Me._frequency
            End Get
            Set(value As Integer)
                ' No range check is made: any integer, including 0 or a negative one, is stored as
                ' given, and a new project starts at 50.
                Me._frequency = value
            End Set
        End Property

        ''' <summary>
        ''' お客様を取得、または設定します。
        ''' </summary>
        ''' <value>お客様</value>
        ''' <returns>お客様</returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Customer() As String
            Get
                ' With DefaultValue(""), XmlSerializer omits Customer from the output while it is
                ' an empty string, and a missing element leaves the initial empty string in place.
                Return Me._customer
            End Get
            Set(value As String)
                Me._customer = value
            End Set
        End Property

        ''' <summary>
        ''' 販売元を取得、または設定します。
        ''' </summary>
        ''' <value>販売元</value>
        ''' <returns>販売元</returns>
        ''' <remarks></remarks>
        <DefaultValue("")> _
        Public Property Vendor() As String
            Get
                ' Same rule as Customer: an empty vendor is not written to XML.
                Return Me._vendor
            End Get
            Set(value As String)
                Me._vendor = value
            End Set
        End Property

        ''' <summary>
        ''' 履歴リストを取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>履歴リスト</returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(HistoryEntity))> _
        Public ReadOnly Property HistoryCollection() As HistoryCollection
            Get
                ' Returns the field itself rather than a copy. With no setter, deserialized
                ' HistoryEntity items are added to this instance.
                Return Me._historyCollection
            End Get
        End Property

        ''' <summary>
        ''' オプション設定を取得、または設定します。
        ''' </summary>
        ''' <value>オプション</value>
        ''' <returns>オプション</returns>
        ''' <remarks></remarks>
        Public Property OptionEntity() As Midarel.Entity.OptionEntity
            Get
                ' Parameter.RestoreOptions clones this entity as the default registered option.
                Return Me._optionEntity
            End Get
            Set(value As Midarel.Entity.OptionEntity)
                ' Replaces only this reference; entries already in OptionCollection are not
                ' changed by it.
                Me._optionEntity = value
            End Set
        End Property

        ''' <summary>
        ''' オプション設定一覧を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>オプション一覧</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Option", GetType(Midarel.Entity.OptionEntity))> _
        Public ReadOnly Property OptionCollection() As Midarel.Entity.OptionCollection
            Get
                ' Items serialize as Option elements. Parameter.RestoreOptions fills this list,
                ' and Parameter.GetOptionSettingOrDefault looks GUIDs up in it.
                Return Me._optionCollection
            End Get
        End Property

        ''' <summary>
        ''' 表示設定一覧を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>表示設定一覧</returns>
        ''' <remarks></remarks>
        <XmlArrayItem(GetType(Boolean))> _
        Public ReadOnly Property ViewSetting() As List(Of Boolean)
            Get
                ' Each flag is serialized as its own Boolean item, and the list starts empty.
                Return Me._viewSetting
            End Get
        End Property


        ''' <summary>
        ''' ドキュメントパスを取得、または設定します。
        ''' </summary>
        ''' <value>ドキュメントパス</value>
        ''' <returns>ドキュメントパス</returns>
        ''' <remarks></remarks>
        Public Property DocumentsPath() As String
            Get
                ' Starts empty and is stored as given, with no path check.
                Return Me._documentsPath
            End Get
            Set(value As String)
                Me._documentsPath = value
            End Set
        End Property

        ''' <summary>
        ''' アドレスリンクを取得、または設定します。
        ''' </summary>
        ''' <value>アドレスリンク</value>
        ''' <returns>アドレスリンク</returns>
        ''' <remarks></remarks>
        Public Property UrlLinkAddress() As String
            Get
                ' The initial value comes from the DefaultUrl application setting, read when the
                ' object is created.
                Return Me._urlLinkAddress
            End Get
            Set(value As String)
                Me._urlLinkAddress = value
            End Set
        End Property

        ''' <summary>
        ''' ローカルドキュメントリンク情報を取得します。
        ''' </summary>
        ''' <value>なし</value>
        ''' <returns>ローカルドキュメントリンク情報</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Link", GetType(DocumentLinkEntity))> _
        Public ReadOnly Property LocalDocumentLinks() As DocumentLinkCollection
            Get
                ' Returns the instance created with the object; its items serialize as Link
                ' elements.
                Return Me._localDocumentLinks
            End Get
        End Property

        ''' <summary>
        ''' プロジェクト作図時の設定確認メッセージを表示しないかどうかのフラグを取得、または設定します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>追加　2013/03/19</remarks>
        <DefaultValue(False)> _
        Public Property IgnoreProjectConfirmMessage As Boolean
        ''単位変換時の設定確認メッセージを表示しないかどうかのフラグ
        ''' <summary>
        ''' 単位変換時の設定確認メッセージを表示しないかどうかのフラグを取得、または設定します
        ''' </summary>
        ''' <remarks>追加　2013/03/21</remarks>
        <DefaultValue(False)> _
        Public Property IgnoreUnitConfirmMessage As Boolean

        ''' <summary>
        ''' 初期化します。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

End Namespace
