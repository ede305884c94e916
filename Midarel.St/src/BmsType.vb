''' <summary>
''' Immutable key for a BMS or network choice, made of system type, server type and group number,
''' with Empty (None, None, 0) meaning no choice. Equality and hashing use all three fields, but
''' CompareTo orders by system then server only, so values differing just in GroupNo compare as 0
''' while not being Equal. GetCorrespondingDeviceType maps system codes to a device type, giving
''' RelayInterface for 30 to 33 only when the server is STBN1A, and throws ArgumentException for
''' unlisted codes. CompareTo(Object) throws for a non-BmsType argument, whereas Equals(Object)
''' returns False.
''' </summary>
Public Structure BmsType
    Implements IComparable, IComparable(Of BmsType), IEquatable(Of BmsType)

    Public Shared ReadOnly Empty As New BmsType(SystemTypes.None, ServerTypes.None, 0)

    Public ReadOnly System As SystemTypes
    Public ReadOnly Server As ServerTypes
    Public ReadOnly GroupNo As Integer

    Public Sub New(system As SystemTypes, server As ServerTypes, groupNo As Integer)
        Me.System = system
        Me.Server = server
        Me.GroupNo = groupNo
    End Sub

    Public Function IsEmpty() As Boolean
        Return Equals(Empty)
    End Function

    ''' <summary>配電方式設定変更が可能かどうか</summary>
    Public Function IsChangablePowerDistribution() As Boolean
        Return Me.System.IsTouchScreenSeries() AndAlso (Server = ServerTypes.None)
    End Function

    ''' <summary>リレー情報を出力するか?</summary>
    Public Function UseRelayIInterface() As Boolean
        If System = SystemTypes.None Then
            Return False

        ElseIf SystemTypeExtensions.IsCompliantSeries(System) Then
            Return False

        ElseIf System.IsBACnetSeries() Then
            Return Server.IsSTBNSeries

        ElseIf System.IsSelectableAsNetwork() Then
            Return False

        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' バージョン、BMSタイプから対応する機器種別を求める。
    ''' </summary>
    ''' <remarks>デフォルトケースを実装していない場合、コンパイラが警告を表示する</remarks>
    Public Function GetCorrespondingDeviceType() As DeviceType
        Select Case System

            Case 0, 1, 2
                Return DeviceType.Header

            Case 10, 11, 12, 13
                Return DeviceType.CentralController

            Case 20
                Return DeviceType.LocalServer

            Case 30, 31, 32, 33
                If Server = ServerTypes.STBN1A Then
                    Return DeviceType.RelayInterface
                Else
                    Return DeviceType.Software
                End If

            Case 40, 50, 60
                Return DeviceType.RelayInterface

            Case Else
                Throw New ArgumentException("This type of system has not been implemented.", "systemType")

        End Select
    End Function

#Region "IComparable"

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        If Not TypeOf obj Is BmsType Then
            Throw New ArgumentException("")
        End If

        Return CompareTo(DirectCast(obj, BmsType))
    End Function

    Public Function CompareTo(other As BmsType) As Integer Implements IComparable(Of BmsType).CompareTo
        Dim result As Integer = [System].CompareTo(other.System)
        If result = 0 Then
            Return Server.CompareTo(other.Server)
        Else
            Return result
        End If
    End Function

#End Region

#Region "IEquatable"

    Public Overrides Function Equals(obj As Object) As Boolean
        If Not TypeOf obj Is BmsType Then
            Return False
        End If

        Return Equals(DirectCast(obj, BmsType))
    End Function

    Public Overloads Function Equals(other As BmsType) As Boolean Implements IEquatable(Of BmsType).Equals
        Return (Me.System = other.System) AndAlso _
            (Me.Server = other.Server) AndAlso _
            (Me.GroupNo = other.GroupNo)
    End Function

#End Region

    Public Overrides Function GetHashCode() As Integer
        Return (31 Xor Me.System.GetHashCode() Xor Me.Server.GetHashCode() Xor Me.GroupNo.GetHashCode())
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("SystemType: {0} ServerType: {1} ModelNo: {2}", Me.System, Me.Server, Me.GroupNo)
    End Function

End Structure
