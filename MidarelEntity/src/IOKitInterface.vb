' Extends RelayInterface with an IOKit's IP address, subnet mask, default gateway and
' channel-count type. The three network strings are written as XML attributes; ChannelCountType
' has no XmlAttribute, so XmlSerializer writes it as an element. Cloning builds a new kit from the
' default constructor, then copies InterfaceNo, a clone of each channel and the four fields.
Imports System.Xml.Serialization

''' <summary>
''' IOKitのインターフェース
''' </summary>
''' <remarks></remarks>
Public Class IOKitInterface
    Inherits RelayInterface

#Region " フィールド "
    Dim _ipAddress As String = String.Empty
    Dim _subnetMask As String = String.Empty
    Dim _defaultGateway As String = String.Empty
    Dim _channelCountType As IOKitChannelCountTypes = Midarel.IOKitChannelCountTypes.IOKit1
#End Region

#Region " プロパティー "

    ''' <summary>
    ''' IPアドレスを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlAttribute()> _
    Public Property IPAddress() As String
        Get
            Return Me._ipAddress
        End Get
        Set(ByVal value As String)
            Me._ipAddress = value
        End Set
    End Property

    ''' <summary>
    ''' サブネットマスクを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlAttribute()> _
    Public Property SubnetMask() As String
        Get
            Return Me._subnetMask
        End Get
        Set(ByVal value As String)
            Me._subnetMask = value
        End Set
    End Property

    ''' <summary>
    ''' デフォルトゲートウェイを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <XmlAttribute()> _
    Public Property DefaultGateway() As String
        Get
            Return Me._defaultGateway
        End Get
        Set(ByVal value As String)
            Me._defaultGateway = value
        End Set
    End Property

    ''' <summary>
    ''' チャンネル数の種別を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ChannelCountType() As IOKitChannelCountTypes
        Get
            Return Me._channelCountType
        End Get
        Set(ByVal value As IOKitChannelCountTypes)
            Me._channelCountType = value
        End Set
    End Property

#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' インスタンスを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' The default instance passes 0 as the maximum channel count with Positive logic;
        ' CloneableClone starts from this state before it resizes Channels.
        MyBase.New(0, SignalLogics.Positive)

    End Sub

    ''' <summary>
    ''' インスタンスを初期化します。
    ''' </summary>
    ''' <param name="maxChannel">インターフェースの最大数</param>
    ''' <param name="logic">論理</param>
    ''' <remarks></remarks>
    Sub New(ByVal maxChannel As Integer, ByVal logic As SignalLogics)
        MyBase.New(maxChannel, logic)

    End Sub

#End Region

#Region " メソッド "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As RelayInterface
        ' Declared as RelayInterface but always returns an IOKitInterface. Because it shadows
        ' rather than overrides, a call through a RelayInterface-typed reference, such as the
        ' arrays in ControllerBuildInSetting, runs the base Clone instead of this one.
        Return DirectCast(Me.CloneableClone, IOKitInterface)

    End Function

    Protected Shadows Function CloneableClone() As Object
        Dim kit As New IOKitInterface

        With kit
            .InterfaceNo = Me.InterfaceNo

            ' ReDim without Preserve replaces the default instance's channel array with one as
            ' long as the source's. Each slot is then filled with the source channel's Clone.
            ReDim .Channels(Me.Channels.Length - 1)

            For c As Integer = 0 To Me.Channels.Length - 1
                .Channels(c) = Me.Channels(c).Clone()
            Next

            .IPAddress = Me._ipAddress
            .SubnetMask = Me._subnetMask
            .DefaultGateway = Me._defaultGateway
            .ChannelCountType = Me._channelCountType
        End With

        Return kit

    End Function

#End Region

End Class
