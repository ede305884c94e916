''' <summary>
''' 内景系Windowを管理するためのインターフェイス
''' </summary>
''' <remarks>管理側から内景系Windowを利用し易くするため</remarks>
Public Interface IDrawWindow

    ''' <summary>
    ''' タイトルを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Title() As String

    ''' <summary>
    ''' 内景図の再描画
    ''' </summary>
    ''' <remarks></remarks>
    Sub ResizeGraphic()

    ''' <summary>
    ''' 配管長を変更するUIを表示
    ''' </summary>
    ''' <param name="parentType"></param>
    ''' <param name="name"></param>
    ''' <param name="actual"></param>
    ''' <param name="equivalent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ChangePipeLength(parentType As DataType, ByRef name As String, ByRef actual As Double, ByRef equivalent As Double) As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' 高低差・FSユニットの表示名(TAG)を変更するUIを表示
    ''' </summary>
    ''' <param name="parentType"></param>
    ''' <param name="name"></param>
    ''' <param name="actual"></param>
    ''' <param name="equivalent"></param>
    ''' <param name="height"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ChangeFSUnit(
        parentType As DataType,
        ByRef name As String,
        ByRef actual As Double,
        ByRef equivalent As Double,
        ByRef height As Double
    ) As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' エラーレベル，座標の変更をユーザーに通知
    ''' </summary>
    ''' <param name="item">要素</param>
    ''' <remarks></remarks>
    Sub ShowChangeStatus(item As Graphics.DrawItemEntity)

    ''' <summary>
    ''' 室外編集ダイアログの起動
    ''' </summary>
    ''' <param name="outdoorNo">室外機No.</param>
    Sub ShowEditOutdoorDialog(outdoorNo As Integer)

    ''' <summary>
    ''' 室内編集ダイアログの起動
    ''' </summary>
    ''' <param name="indoorNo">室内機No.</param>
    Sub ShowEditIndoorDialog(indoorNo As Integer, outdoorNo As Integer)

    ''' <summary>
    ''' 整合性違反を通知する
    ''' </summary>
    ''' <param name="ex">通知内容</param>
    ''' <remarks></remarks>
    Sub ShowIntegrityViolationException(ex As Calculater.IntegrityViolationException)

    ''' <summary>
    ''' シートの変更を開始する
    ''' </summary>
    ''' <remarks></remarks>
    Sub BeginSheetUpdate()

    ''' <summary>
    ''' シートの変更を終了する
    ''' </summary>
    ''' <remarks></remarks>
    Sub EndSheetUpdate()

    ''' <summary>
    ''' インフォメーションに選定率上限を反映する
    ''' </summary>
    ''' <param name="rate">選定率上限</param>
    ''' <remarks></remarks>
    Sub SetMaxSelectionRate(rate As String)

    ''' <summary>
    ''' 室外機に室内機を追加します。
    ''' </summary>
    ''' <param name="indoor">室内機</param>
    ''' <remarks></remarks>
    Sub AddIndoorData(indoor As Global.Midarel.Entity.IndoorSetting)


    ''' <summary>
    ''' 入力タブの記載をクリア
    ''' </summary>
    Sub AfterCopy(ByVal outdoorDetail As Entity.OutdoorDetails)

    ''' <summary>
    ''' ユニットリストの更新
    ''' </summary>
    Sub UpdateUnitList()

End Interface

''' <summary>
''' プリンタに関する機能を提供します。
''' </summary>
''' <remarks>機能の単一責任を守るため</remarks>
Public Interface IPrinterWindow

    ''' <summary>
    ''' プリンタ設定画面を表示します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ShowPrintSettingDialog() As System.Windows.Forms.DialogResult

End Interface
