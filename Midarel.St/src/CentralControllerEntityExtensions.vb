' Answers questions about a central controller and edits its connections across four
' controller-setting collections: Compliant, Central, OnOff and BmsSystem. The query methods walk
' those collections and return on the first matching setting. The edit methods apply the same
' change to each collection in turn. Network data lives in separate scalar fields (system, server,
' group number) rather than a collection, so it is read by IsOutputSystemObject and GetNetworkType
' and reset by Disconnect but never scanned. BMS and network data are both returned as BmsType
' values.
Imports Midarel.Entity
Imports Midarel.St.Extensions

Public Module CentralControllerEntityExtensions

    ''' <summary>
    ''' 出力があるシステムかどうかを返します。
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IsOutputSystemObject(ByVal self As CentralControllerEntity) As Boolean
        ' True when either system type differs from None or any of the three counts is non-zero;
        ' for example, both systems None with counts 0, 0 and 0 gives False.
        Return (self.BmsSystem <> SystemTypes.None) Or _
            (self.NetworkSystem <> SystemTypes.None) Or _
            self.CentralCount <> 0 Or self.CompliantCount <> 0 Or _
            self.OnOffCount <> 0
    End Function

    ''' <summary>
    ''' セントラルコントローラの内外で1つでもスケジュールタイマに接続が可能かどうか？
    ''' </summary>
    ''' <returns></returns>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsConnectedScheduleTimer(ByVal this As CentralControllerEntity) As Boolean

        ' Checks the Compliant, Central, OnOff and BmsSystem settings in that order and stops at
        ' the first setting flagged ConnectedScheduleTimer; empty or wholly unflagged collections
        ' give False.
        For Each controllerSettings As ControllerSettingCollection In New ControllerSettingCollection() {this.CompliantSettings, this.CentralSettings, this.OnOffSettings, this.BmsSystemSettings}
            For Each controller As ControllerSettingEntity In controllerSettings
                If controller.ConnectedScheduleTimer Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' 指定された室外機台数に使用できない制御方式の設定を含まれるかどうか？
    ''' </summary>
    ''' <param name="outdoorNo">室外機台数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function IsConnectedToOutdoor(ByVal this As CentralControllerEntity, ByVal outdoorNo As Integer) As Boolean
        ' A per-setting match for outdoorNo returns True at once, so the BMS system check below
        ' runs only when no setting matched.
        For Each controllerSettings As ControllerSettingCollection In New ControllerSettingCollection() {this.CompliantSettings, this.CentralSettings, this.OnOffSettings, this.BmsSystemSettings}
            For Each controllerSetting As ControllerSettingEntity In controllerSettings
                If (controllerSetting.IsConnectedToOutdoor(outdoorNo)) Then
                    Return True
                End If
            Next
        Next

        'BMS接続タイプチェック
        If this.BmsSystem <> SystemTypes.None AndAlso Not this.BmsSystem.IsCompliantSeries() Then
            ' A BMS system that is set but not in the compliant series makes the result True
            ' whatever outdoorNo is.
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' セントラルコントローラに含まれるBMS情報の生成
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetBmsType(ByVal self As CentralControllerEntity) As BmsType
        ' Built from the BMS fields; GetNetworkType builds the same BmsType shape from the network
        ' fields.
        Return New BmsType(self.BmsSystem, self.BmsServer, self.BmsGroupNo)
    End Function

    ''' <summary>
    ''' セントラルコントローラに含まれるネットワーク情報の生成
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetNetworkType(ByVal self As CentralControllerEntity) As BmsType
        Return New BmsType(self.NetworkSystem, self.NetworkServer, self.NetworkGroupNo)
    End Function

    ''' <summary>
    ''' BMS情報の生成(個別システムBMS+共通システムBMS)
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function GetAllBmsType(ByVal self As CentralControllerEntity) As IEnumerable(Of BmsType)
        ' Per-system BMS entries come first and the network entry is appended last, so the
        ' sequence holds that one network entry even when BmsSystemSettings yields nothing.
        Return self.BmsSystemSettings.GetBmsTypes.Concat(New BmsType() {GetNetworkType(self)})
    End Function

    ''' <summary>
    ''' 配線系統の名称変更
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="outdoorNo"></param>
    ''' <param name="newLineName"></param>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub UpdateWiringSystem(ByVal self As CentralControllerEntity, ByVal outdoorNo As Integer, ByVal newLineName As String)
        ' Flattens all four collections into one sequence of settings; every connect-system entry
        ' whose No equals outdoorNo then takes newLineName, and with no match nothing changes.
        For Each controller As ControllerSettingEntity In {self.BmsSystemSettings, self.CompliantSettings, self.CentralSettings, self.OnOffSettings}.SelectMany(Function(c) c)
            controller.ConnectSystemCollection.Where(Function(c) c.No = outdoorNo) _
              .Iterate(Sub(c)
                           c.LineName = newLineName
                       End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Removes wiringSystem from all four collections. It then also resets the network system and
    ''' server to None and PowerDistribution to False, whatever wiringSystem was, so afterwards the
    ''' network term in IsOutputSystemObject is False. RemoveConnectSetting drops the connections
    ''' while keeping those fields.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub Disconnect(ByVal self As CentralControllerEntity, ByVal wiringSystem As String)
        self.BmsSystemSettings.RemoveConnectSetting(wiringSystem)
        self.CentralSettings.RemoveConnectSetting(wiringSystem)
        self.CompliantSettings.RemoveConnectSetting(wiringSystem)
        self.OnOffSettings.RemoveConnectSetting(wiringSystem)
        self.NetworkServer = ServerTypes.None
        self.NetworkSystem = SystemTypes.None
        self.PowerDistribution = False
    End Sub

    ''' <summary>
    ''' Makes the same four removals as Disconnect but leaves the network and power-distribution
    ''' fields untouched.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub RemoveConnectSetting(ByVal self As CentralControllerEntity, ByVal wiringSystem As String)
        self.CompliantSettings.RemoveConnectSetting(wiringSystem)
        self.CentralSettings.RemoveConnectSetting(wiringSystem)
        self.OnOffSettings.RemoveConnectSetting(wiringSystem)
        self.BmsSystemSettings.RemoveConnectSetting(wiringSystem)
    End Sub

    ''' <summary>
    ''' Only settings where IsConnected(source) holds get the copy to destination, with wiringSystem
    ''' and indoorCount handed on as given; all other settings stay unchanged.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub CopyConnectSetting(ByVal self As CentralControllerEntity, ByVal source As Integer, ByVal destination As Integer, ByVal wiringSystem As String, ByVal indoorCount As Integer)
        For Each c As ControllerSettingCollection In New ControllerSettingCollection() {self.CompliantSettings, self.CentralSettings, self.OnOffSettings, self.BmsSystemSettings}
            For Each s As ControllerSettingEntity In c
                If s.IsConnected(source) Then
                    s.CopyConnectSystem(source, destination, wiringSystem, indoorCount)
                End If
            Next
        Next
    End Sub

End Module
