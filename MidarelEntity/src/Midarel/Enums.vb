Namespace Global.Midarel

    ''' <summary>
    ''' 機器区分 (室外機の系列)。室内機能力の UnitType は複数の区分を論理和で持ちます。
    ''' </summary>
    <Flags()> _
    Public Enum UnitTypes
        None = 0
        ''' <summary>
        ''' Each member is a single bit, so a capacity's UnitType can hold several series at once.
        ''' For example, HyperInverter Or DX is &amp;H3, and membership is tested with (value And
        ''' DX) &lt;&gt; 0.
        ''' </summary>
        HyperInverter = &H1
        DX = &H2
        FSUnit = &H4
        SuperSingle = &H8
        MiniMulti = &H10
        Mini = &H20
        MiniSingle = &H40
        FS = &H80
        SHRMini = &H100
        OC1 = &H200
        ZubadanModule = &H400
        Standard = &H800
        MiniSmms = &H1000
        PYD = &H2000
        Flex = &H4000
        FlexO = &H8000
        Custom = &H10000
        CBX = &H20000
        Cooling = &H40000
        Heating = &H80000
        ColdAndHot = &H100000
        Ami_SmmsI = &H200000
        Ami_SmmsE = &H400000
        Ami_ShrmI = &H800000
        Ami_ShrmE = &H1000000
        Outdoor = &H2000000
        ''' <summary>
        ''' Indoor is bit 26, and the next member, Single, takes bit 27, so the members fill bits 0
        ''' to 27 of the Integer.
        ''' </summary>
        Indoor = &H4000000
        ' 計算式などで全ての区分に当てはまることを表します
        [Single] = &H8000000
    End Enum

    ''' <summary>
    ''' 室内機の型式 (IndoorModel.No)。All はマスタ上の「全型式」を表します。
    ''' </summary>
    Public Enum ModelTypes
        ''' <summary>
        ''' All is -1 rather than a real type number. None is 0 and is the value an unset ModelType
        ''' field holds.
        ''' </summary>
        All = -1
        None = 0
        Cassette = 1
        CassetteSlimDuct = 2
        Ceiling = 3
        CeilingConcealed = 4
        CeilingEmbedded = 5
        CeilingSlim = 6
        ConcealedDuct = 7
        StandardFloor = 8
        Slim4Way = 9
        Slim2Way = 10
        Multi = 11
        SetFree = 12
        EcoMulti = 13
        FreshAir = 14
        SuperMulti = 15
        PdAbove = 16
        [Module] = 17
        Paehu = 18
        CityMulti = 19
        PointMulti = 20
        Pkfy = 21
        Gaia = 22
        Fdk = 23
        IntakeFacility = 24
        Fds = 25
        FdkAirCon = 26
        HotWaterModule = 27
        Fdfw = 28
        ControlBox = 29
        DirectExpandedIF = 30
        DirectExpandedIFRA10 = 31
        DummyAe200 = 32
        HotWater = 33
        TempHotWater = 34
        DX = 35
        DX_Kit = 36
        ERV = 37
        ERV_PLUS = 38
        Batch_Fan = 39
        CHUByKitPlan = 40
        FreePlan = 41
        ExternalAirFresh = 42
        Outdoor_air_processing_type = 43
        VN = 44
        indoor_one_by_one = 45
        HyperInverter = 46
        IFDDC = 47
        IFRA = 48
        ModelDxIF0to10DDC = 49
        ModelDxIF0to10_16 = 50
        ModelDxIFRA = 51
        ModelDxIFTA = 52
        ModelIF17 = 53
        ModelTICA2 = 54
        ART_TAC7 = 55
        TAC7_HW = 56
        OutdoorViewerModuleConnected = 57
        OutdoorViewerModuleNotConnected = 58
        UtSmall = 59
        UtMedium = 60
        UtLarge = 61
        DeluxeMuti = 62
        Expo = 63
        Exp = 64
    End Enum

    ''' <summary>電源の相</summary>
    Public Enum PhaseSystem
        None = 0
        SinglePhase = 1
        ''' <summary>
        ''' Single_Phase is an alias of SinglePhase, so both names equal 1 and ToString on 1 may
        ''' return either name.
        ''' </summary>
        Single_Phase = SinglePhase
        ThreePhase = 2
        ThreeToOne = 3
    End Enum

    ''' <summary>
    ''' 室内機選定モード。Default (= Invalid, Standard …) は全ての能力を選択できる通常の選定です。
    ''' </summary>
    Public Enum IndoorSelectionMode
        ''' <summary>
        ''' Default, Invalid, Undefined, None, Standard and Normal all equal 0, so a comparison
        ''' against any one of them matches the others, and ToString on 0 may return any of these
        ''' names. The three intake names at 1 behave the same way.
        ''' </summary>
        [Default] = 0
        Invalid = [Default]
        Undefined = [Default]
        None = [Default]
        Standard = [Default]
        Normal = [Default]
        AllFAIntake = 1
        FaIntake = AllFAIntake
        FA_Intake = AllFAIntake
        DxIF0to10 = 2
        OneByOne = 3
        ProOneByOne = 4
        All = 5
        AllType = 6
        AllZoneAirCon = 7
        Api = 8
        Auto2 = 9
        BranchSelection = 10
        CoolingOnly = 11
        Customized = 12
        Direct = 13
        [Double] = 14
        ER_Intake = 15
        FreeDesign = 16
        FreshAir = 17
        Lineup = 18
        Manual = 19
        ModelSelect = 20
        SmallBuilding = 21
        StandardList = 22
        UseIndoorNoSelect = 23
        VentilateByFresh = 24
    End Enum

    ''' <summary>
    ''' システムの種別 (集中管理/BMS/ネットワーク)。番号帯は BmsType.GetCorrespondingDeviceType に従います。
    ''' </summary>
    Public Enum SystemTypes
        ''' <summary>
        ''' None is -1, so a SystemTypes field left at its Integer default is TouchScreen (0), not
        ''' None. The values are grouped in steps of ten, with unused numbers between the groups.
        ''' </summary>
        None = -1
        ' 0-2: ヘッダ (タッチスクリーン系)
        TouchScreen = 0
        CS_NET10 = 1
        HM_A = 2
        TouchScreen0Series = 3
        TouchScreen1Series = 4
        Touch = 5
        ' 10-13: 集中コントローラ (準拠系)
        PCCARD2 = 10
        FreeConnect = 11
        WiFi = 12
        I_LINK = 13
        Compliant = 14
        Compliant0Series = 15
        Compliant1Series = 16
        Seemas = 17
        ' 20: ローカルサーバ
        StandardBacnet = 20
        LonWorks = 21
        Box = 22
        Area_Bacnet = 23
        Area_LonWorks = 24
        ' 30-33: BACnet 系
        BACnetCS = 30
        BACnetFree = 31
        BACnetI_LINKGateWay = 32
        BACnetWiFi = 33
        ' 40, 50, 60: リレーインターフェース
        COM_CONVERTER = 40
        ModbusInterface = 50
        CM_NET_3G = 60
        AS__NET_Standard = 70
        BacNet_FAN = 71
        Modbus = 72
        Mod_Bus = 73
        ''' <summary>
        ''' Values 80 to 83 and 90 to 92 continue the grouping; 74 to 79 and 84 to 89 are
        ''' unassigned.
        ''' </summary>
        MiNETEX = 80
        MINEOpen = 81
        MINELPWAN = 82
        MINEAiNet = 83
        mini_G10_InterFace = 90
        mini_G20_InterFace = 91
        small_InterFace = 92
    End Enum

    ''' <summary>サーバの種別。BACnet 系で 12 はリレーインターフェースを表します。</summary>
    Public Enum ServerTypes
        ''' <summary>
        ''' The numbers 3 to 11 are unassigned, and STBN1A starts the remaining run at 12.
        ''' </summary>
        None = 0
        Dell_Standard = 1
        NEXTPAC = 2
        STBN1A = 12
        FTBN1A = 13
        STBN2A = 14
        FTBN2A = 15
        OCSTBN1DM = 16
    End Enum

    ''' <summary>温度単位。C/F は Celsius/Fahrenheit の別名です。</summary>
    Public Enum TemperatureUnits
        ''' <summary>
        ''' C and F are aliases, so only five distinct values, 0 to 4, exist.
        ''' </summary>
        Celsius = 0
        C = Celsius
        Fahrenheit = 1
        F = Fahrenheit
        Kelvin = 2
        CelsiusInt = 3
        Delta = 4
    End Enum

    Public Enum LengthUnits
        ''' <summary>
        ''' Meter is 0 and so the default.
        ''' </summary>
        Meter = 0
        Feet = 1
    End Enum

    ''' <summary>配管径の単位。MM/Inchi は別名です。</summary>
    Public Enum DiameterUnits
        Millimeter = 0
        MM = Millimeter
        Inch = 1
        Inchi = Inch
    End Enum

    Public Enum CapacityUnits
        ''' <summary>
        ''' kW is 0, the default; W is the only other unit.
        ''' </summary>
        kW = 0
        W = 1
    End Enum

    Public Enum PowerUnits
        ''' <summary>
        ''' HP is the only power unit.
        ''' </summary>
        HP = 0
    End Enum

    Public Enum CaloricUnits
        kW = 0
    End Enum

    Public Enum GravityUnits
        kg = 0
    End Enum

    ''' <summary>能力補正の計算式の種別</summary>
    Public Enum EquationTypes
        ''' <summary>
        ''' None is the only equation type.
        ''' </summary>
        None = 0
    End Enum

    ''' <summary>風量</summary>
    Public Enum FanSpeeds
        ''' <summary>
        ''' Listed from High down, but the values rise with speed (Low 2, Medium 3, High 4). No
        ''' member has 0 or 1, so an unset Integer fan speed of 0 names no speed.
        ''' </summary>
        High = 4
        Medium = 3
        Low = 2
    End Enum

    ''' <summary>集中管理での室外機区分</summary>
    Public Enum CmUnitType
        ''' <summary>
        ''' None is 0 and the default; SHRME 1 is the only other value.
        ''' </summary>
        None = 0
        SHRME = 1
    End Enum

    ''' <summary>図面に出力する線の種別 (フラグ)</summary>
    <Flags()> _
    Public Enum OutputLineTypes
        None = 0
        Piping = &H1
        Wiring = &H2
        ''' <summary>
        ''' All is Piping Or Wiring, which is &amp;H3. LineStraight and Wide are separate bits
        ''' outside All, so All Or Wide is &amp;HB.
        ''' </summary>
        All = Piping Or Wiring
        LineStraight = &H4
        Wide = &H8
    End Enum

    ''' <summary>CAD 出力形式</summary>
    Public Enum DxfFormats
        ''' <summary>
        ''' DXF is 0, so a DxfFormats field that is never set means DXF.
        ''' </summary>
        DXF = 0
        JWW = 1
        NoLimit = 2
    End Enum

    ''' <summary>
    ''' システム選定方法。0-4 はメイン画面が開くウィンドウを決めます
    ''' (0:システム選定 1:室内機一覧 2:配管図 3:見積 4:設計マスタ)。
    ''' 方式の切替は 2/3 (一括) と 1/4 (個別) の間で行われます。
    ''' </summary>
    Public Enum SystemSelection
        ''' <summary>
        ''' Each value from 0 to 4 carries several alias names, and nothing is defined between 4 and
        ''' 17.
        ''' </summary>
        SystemSelectMode = 0
        HydronicUnitList = 1
        ''' <summary>
        ''' DefaultSelectSystemProductType, Individual and Auto all equal HydronicUnitList (1), so
        ''' an equality test cannot tell them apart.
        ''' </summary>
        DefaultSelectSystemProductType = HydronicUnitList
        Individual = HydronicUnitList
        Auto = HydronicUnitList
        RelayPanelMode = 2
        ConvertSimpleRelay = RelayPanelMode
        Together2Units = RelayPanelMode
        Pair = RelayPanelMode
        EstimateOnlyMode = 3
        Estimate = EstimateOnlyMode
        Together3Units = EstimateOnlyMode
        System = EstimateOnlyMode
        MasterRelay = 4
        DesignMaster = MasterRelay
        Separate = MasterRelay
        Derivated = MasterRelay
        ''' <summary>
        ''' The values from 17 upward have no alias names.
        ''' </summary>
        MultiFlexSystem = 17
        OutdoorUnitOnly = 18
        SpacialyTemerature = 19
        BaseOutput = 20
        SetHorsepower = 21
        NotSelect = 22
        AutoStopping = 23
        Series_RoughSearchScreen = 24
        Series_ImportSetting = 25
        SC_SW = 26
        SC_SS = 27
        MultiFslowSeparateSingleIndoor = 28
        ReversibleMultiFslowSeparateSingleIndoor = 29
        Integrated_air_conditioner = 30
    End Enum

End Namespace
