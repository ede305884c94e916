'係数・冷媒追加チェック
'冷媒配管長チェック（15m・50m・90m・300m）
'室外機間連絡配管長
'室外機連絡配管長
'室外機と分岐間の配管長
'室内機配管長チェック
''' <summary>
''' チェック項目を表します。
''' </summary>
''' <remarks></remarks>
Public Enum CheckItem
    ''' <summary>冷媒追加チェック</summary>
    RefrigerativeAdd = 5
    ''' <summary>係数</summary>
    OutdoorCapacityRate = 12
    ''' <summary>実管長合計</summary>
    ActualPipeTotalExtension = 13
    ''' <summary>相当最長管長</summary>
    EquivalentPipeMaxLength = 14
    ''' <summary>実管長最遠管長</summary>
    ActualPipeMaxLength = 15
    ''' <summary>相当長さメイン部</summary>
    EquivalentMainPipeMaxLength = 16
    ''' <summary>実長さメイン部</summary>
    ActualMainPipeLength = 17
    ''' <summary>分岐部</summary>
    FirstDivergencePipeMaxLength = 18
    ''' <summary>外外間</summary>
    OutdoorBetweenPipeMaxLength = 19
    ''' <summary>
    ''' Values from 12 to 35 run unbroken and 5 stands alone. A new item therefore needs a number
    ''' outside 5 and 12 to 35 to stay unique.
    ''' </summary>
    OutdoorConnectPipeTotalLength = 20
    IndoorConnectPipeLengthReal = 21
    DivergenceMaxLength = 22
    ''' <summary>
    ''' Height difference between the outdoor and indoor sides, paired with the two height checks
    ''' after it.
    ''' </summary>
    OutInBetweenHead = 23
    IndoorBetweenHead = 24
    OutdoorBetweenHead = 25
    IndoorParentSetting = 26
    ''' <summary>
    ''' The last of the items at 20 to 27 that carry no summary text of their own.
    ''' </summary>
    IndoorCorrectionCapacity = 27
    ''' <summary>FSユニット～室内機間の実長さ</summary>
    MaxActualLengthBetweenFSUnitAndIndoor = 28
    ''' <summary>FSユニットのグループ内の最遠相当長さ</summary>
    MaxEquivalentLengthInGroupOfTheFSUnit = 29
    ''' <summary>FSユニット～有線リモコン間の実長さ</summary>
    MaxActualLengthBetweenFsUnitAndWired = 30
    ''' <summary>同じFSユニット内に収まる室内機間の高低差</summary>
    HeightDiffBetweenIndoorsInSameFSUnit = 31
    ''' <summary>暖房モード優先（高圧設定）を使用している室内機が存在する</summary>
    UseHighHeatingMode = 32
    ''' <summary>1Tc上限超過</summary>
    OverLimitOfOneLantaliaLink = 33
    ''' <summary>マルチポートFSユニットの何れかの支管の実長さ</summary>
    ActualLengthOneBranchMultiPortFSUnit = 34
    ''' <summary>マルチポートFSユニットの全支管の実長さ</summary>
    ActualLengthTotalBranchMultiPortFSUnit = 35

End Enum

''' <summary>
''' チェック結果を表します。
''' </summary>
''' <remarks></remarks>
Public Enum CheckResult
    ''' <summary>未定</summary>
    None
    ''' <summary>OK</summary>
    OK
    ''' <summary>NG</summary>
    NG
    ''' <summary>いずれか</summary>
    Any

    ''' <summary>
    ''' Pre takes the implicit value 4, one after Any at 3. Adding members after it keeps the
    ''' earlier values unchanged.
    ''' </summary>
    Pre
End Enum
