' Extensions on a single controller setting, built around its ConnectSystemCollection of
' outdoor-unit connections. They derive a BmsType from the BMS fields, check how many connections
' share each Lantalia link number against a limit, and remove connections by wiring system through
' RemoveByWiringSystem. They also add a connection by cloning an existing one and overwriting its
' number, indoor count and line name.
Imports Midarel.Entity
Imports Midarel.St.Manager
Imports Midarel.St.Entity

Namespace Extensions
    Public Module ControllerSettingEntityExtensions

        ''' <summary>
        ''' 設定となるＢＭＳの設定を取得します。
        ''' </summary>
        ''' <param name="self"><see cref="ControllerSettingEntity"/></param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetBmsType(ByVal self As ControllerSettingEntity) As BmsType
            ' A new BmsType is built on each call from BmsSystem, BmsServer and BmsGroupNo.
            Return New BmsType(self.BmsSystem, self.BmsServer, self.BmsGroupNo)
        End Function

        ''' <summary>
        ''' １つのＴＣＣリンク上に制限を超える数の室外機が配置されているかを評価します
        ''' </summary>
        ''' <param name="self">コントローラ設定</param>
        ''' <param name="limit">一つのＴＣＣリンクに紐付き可能な室外機の数</param>
        ''' <returns>ほか一つでも制限を超えていたらTrue</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function IsOverLimitOfOneLantaliaLink(ByVal self As ControllerSettingEntity, ByVal limit As Integer) As Boolean
            ' Connections are grouped by LantaliaLinkNo, and the result is True if any group is
            ' larger than limit. With limit 2 and link numbers 1, 1, 1, 2, the group for link 1
            ' has 3 members, so the result is True; an empty collection gives False.
            Return self.ConnectSystemCollection _
                .GroupBy(Function(c) c.LantaliaLinkNo) _
                .Any(Function(g) g.Count > limit)
        End Function

        ''' <summary>
        ''' 指定された配線系統に接続する室外機の登録を解除します
        ''' </summary>
        ''' <param name="self">対象とするコレクション</param>
        ''' <param name="wiringSystem">対象となる配線系統</param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub RemoveConnectSetting(ByVal self As ControllerSettingEntity, ByVal wiringSystem As String)
            self.ConnectSystemCollection.RemoveByWiringSystem(wiringSystem)
        End Sub

        ''' <summary>
        ''' 接続する室外機の設定をコピーします
        ''' </summary>
        ''' <param name="self">コピー先となるコントローラー設定</param>
        ''' <param name="source">コピー元となる入力側接続先No.</param>
        ''' <param name="destination">コピー先となる入力側接続先No.</param>
        ''' <param name="wiringSystem">コピー先となる配線系統</param>
        ''' <param name="indoorCount">入力側接続先に接続する室内機の台数</param>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub CopyConnectSystem(ByVal self As ControllerSettingEntity, ByVal source As Integer, ByVal destination As Integer, ByVal wiringSystem As String, ByVal indoorCount As Integer)

            ' The first connection with No equal to source is the template; if none exists,
            ' ArgumentException is thrown before anything is added.
            Dim sample = self.ConnectSystemCollection.FirstOrDefault(Function(connect) connect.No = source)
            If sample Is Nothing Then
                Throw New ArgumentException("source")
            End If

            ' No, IndoorCount and LineName are set on the object returned by Clone, and that
            ' object is appended after the existing connections.
            Dim copy = _
                DirectCast(sample.Clone(), ConnectSystemEntity)
            copy.No = destination
            copy.IndoorCount = indoorCount
            copy.LineName = wiringSystem
            self.ConnectSystemCollection.Add(copy)

        End Sub

        ''' <summary>
        ''' 指定された室外機と接続設定が存在するかどうかを返します
        ''' </summary>
        ''' <param name="self">コントローラー設定</param>
        ''' <param name="outdoorNo">室外機番号</param>
        ''' <returns>設定が存在する場合true</returns>
        ''' <remarks></remarks>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function IsConnectedToOutdoor(self As ControllerSettingEntity, outdoorNo As Integer) As Boolean
            ' True when at least one connection has No equal to outdoorNo; Any stops at the first
            ' match.
            Return (From s In self.ConnectSystemCollection
                    Where s.No = outdoorNo).Any()
        End Function

    End Module
End Namespace
