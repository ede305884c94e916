''' <summary>
''' TCC本体のビルトインインターフェースを定義するためのクラスです。
''' </summary>
Public Class ControllerBuildInSetting
    Implements ICloneable

#Region " フィールド "

    ''' <summary>組み込み入力</summary>
    Private _ioInterface() As RelayInterface

    ''' <summary>組み込み出力(パルス信号用)</summary>
    Private _pulseInterface() As RelayInterface

    ''' <summary>組み込み入出力(パルス信号用)</summary>
    Private _ioInterfacePulse() As RelayInterface

    Private _pulseCount As Integer = 0

#End Region

#Region " プロパティー "

    ''' <summary>
    ''' 組み込み入力を取得または設定します。
    ''' </summary>
    Public Property IOInterface() As RelayInterface()
        Get
            ' Returns the stored array itself, so changes to its elements act on this setting
            ' directly; the setter likewise keeps the given array without copying it.
            Return Me._ioInterface
        End Get
        Set(ByVal value() As RelayInterface)
            Me._ioInterface = value
        End Set
    End Property

    ''' <summary>
    ''' 組み込み出力(パルス信号用)を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PulseInterface() As RelayInterface()
        Get
            Return Me._pulseInterface
        End Get
        Set(ByVal value() As RelayInterface)
            Me._pulseInterface = value
        End Set
    End Property

    ''' <summary>
    ''' 組み込み入出力(パルス信号用)を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IOInterfacePulse() As RelayInterface()
        Get
            Return Me._ioInterfacePulse
        End Get
        Set(ByVal value() As RelayInterface)
            Me._ioInterfacePulse = value
        End Set
    End Property

#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' インスタンスを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' SystemTypes.TouchScreen is not named in any Case below, so the default instance takes
        ' the Case Else branch, which gives two-slot arrays and Negative logic.
        Me.New(SystemTypes.TouchScreen)

    End Sub

    ''' <summary>
    ''' インスタンスを初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(ByVal type As SystemTypes)
        ' Every listed type keeps Positive logic; only Case Else switches to Negative, and it does
        ' so before the arrays are filled.
        Dim logc As SignalLogics = SignalLogics.Positive

        Select Case type
            Case SystemTypes.TouchScreen0Series
                ' VB array bounds are upper indices: (2) gives 3 inputs, (30) gives 31 pulse
                ' outputs and (0) gives 1 pulse I/O slot.
                Me._ioInterface = New RelayInterface(2) {}
                Me._pulseInterface = New RelayInterface(30) {}
                Me._ioInterfacePulse = New RelayInterface(0) {}

            Case SystemTypes.TouchScreen1Series
                Me._ioInterface = New RelayInterface(2) {}
                Me._pulseInterface = New RelayInterface(30) {}
                Me._ioInterfacePulse = New RelayInterface(0) {}

            Case SystemTypes.Compliant, SystemTypes.Compliant0Series, SystemTypes.Compliant1Series, SystemTypes.Seemas
                ' (1) gives two slots in each of the three arrays.
                Me._ioInterface = New RelayInterface(1) {}
                Me._pulseInterface = New RelayInterface(1) {}
                Me._ioInterfacePulse = New RelayInterface(1) {}

            Case Else
                Me._ioInterface = New RelayInterface(1) {}
                Me._pulseInterface = New RelayInterface(1) {}
                Me._ioInterfacePulse = New RelayInterface(1) {}
                logc = SignalLogics.Negative

        End Select

        ' Every slot gets a fresh RelayInterface built from 2 and the chosen logic. Inputs are
        ' numbered from 1, so slot 0 gets InterfaceNo 1.
        For c As Integer = 0 To Me._ioInterface.Length - 1
            Me._ioInterface(c) = New RelayInterface(2, logc)
            Me._ioInterface(c).InterfaceNo = c + 1
        Next

        ' Pulse outputs are built from 8 and the logic, but they get no InterfaceNo here.
        For c As Integer = 0 To Me._pulseInterface.Length - 1
            Me._pulseInterface(c) = New RelayInterface(8, logc)
        Next

        ' Pulse I/O slots use 8 like the pulse outputs, but they are numbered from 1 like the
        ' inputs.
        For c As Integer = 0 To Me._ioInterfacePulse.Length - 1
            Me._ioInterfacePulse(c) = New RelayInterface(8, logc)
            Me._ioInterfacePulse(c).InterfaceNo = c + 1
        Next

    End Sub

#End Region

#Region " ICloneable インターフェイスの実装 "
    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As ControllerBuildInSetting
        ' Typed entry point; the work is done in CloneableClone, which ICloneable.Clone also
        ' calls.
        Return DirectCast(Me.CloneableClone, ControllerBuildInSetting)

    End Function

    Public Function CloneableClone() As Object
        ' The copy starts from the default constructor. Each array is then resized to the source's
        ' length and refilled, so the copy's sizes follow the source, not the default type.
        Dim setting As New ControllerBuildInSetting

        With setting
            '' 組み込み入力
            ReDim .IOInterface(Me._ioInterface.Length - 1)
            For c As Integer = 0 To Me._ioInterface.Length - 1
                ' Each slot takes the source element's own Clone result rather than the same
                ' reference.
                .IOInterface(c) = Me._ioInterface(c).Clone
            Next

            '' 組み込み出力(パルス信号用)
            ReDim .PulseInterface(Me._pulseInterface.Length - 1)
            For c As Integer = 0 To Me._pulseInterface.Length - 1
                .PulseInterface(c) = Me._pulseInterface(c).Clone
            Next

            '' 組み込み入出力(パルス信号用)
            ReDim .IOInterfacePulse(Me._ioInterfacePulse.Length - 1)
            For c As Integer = 0 To Me._ioInterfacePulse.Length - 1
                .IOInterfacePulse(c) = Me._ioInterfacePulse(c).Clone
            Next
        End With

        Return setting

    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.CloneableClone()

    End Function

#End Region

End Class
