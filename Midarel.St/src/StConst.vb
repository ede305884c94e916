' Enumerations shared across the program: most name zero-based row or column positions on the
' worksheets the program reads and writes, the rest name codes for grouping, line kinds, image and
' export formats, report layout and check results. Because a member's value is used as a position,
' reordering or inserting members moves the cell it points at. Several sets repeat names with
' different numbers, so a value must be read with the enum that matches its sheet.
Imports System.Drawing
#Region " Column ENUM for CheckSheet(点検シート) "
''' <summary>
''' [点検シート]Enumerates the columns.
''' </summary>
Public Enum CheckSheetsColumns As Integer
	''' <summary>
	''' Zero-based column positions on the check sheet.
	''' </summary>
	Name = 0
	Spec = 1
	Value = 2
	Result = 3
	Determinate = 4
   End Enum

   ''' <summary>
   ''' Each manual column is two more than the ManualTypes member of the same name, e.g. DataBook is
   ''' 6 here and 4 there.
   ''' </summary>
   Public Enum IndoorManualSheetsColumns As Integer
       CapacityNo = 0
       ModelName = 1
       GeneralOutline = 2
       InstallationManual = 3
       OwnersManual = 4
       DesignManual = 5
       DataBook = 6
       InstallationBook = 7
   End Enum

   Public Enum ManualTypes As Integer
       GeneralOutline = 0
       InstallationManual = 1
       OwnersManual = 2
       DesignManual = 3
       DataBook = 4
       InstallationBook = 5
   End Enum

   Public Enum UnitChangeSheetsColumns As Integer
       UnitName = 0
       AfterCapacity = 1
       BeforeCapacity = 2
       Judge = 3
   End Enum

   Public Enum RelaySheetsColumns As Integer
       RefrigerantNo = 0
       UnitName = 1
       WiringSystem = 2
       CheckResult = 3
   End Enum

   ''' <summary>
   ''' A type code, not a sheet position.
   ''' </summary>
   Public Enum DeviceTypes As Integer
       Header = 0
       LocalServer = 1
       RelayInterface = 2
       CentralController = 3
       Software = 4
   End Enum
#End Region

#Region " Column ENUM for ConnectSystemSheet(系統接続図シート) "
   ''' <summary>
   ''' [系統接続図シート]Enumerates the columns.
   ''' </summary>
   Public Enum ConnectSystemSheetsColumns As Integer
   ''' <summary>
   ''' Zero-based column positions on the system connection sheet.
   ''' </summary>
   Check = 0
   SystemName = 1
   LineName = 2
   OutdoorName = 3
   IndoorCount = 4
 End Enum
#End Region

#Region " Column ENUM for DeviceSheet(機器設定シート) "
''' <summary>
''' [機器設定シート]Enumerates the columns.
''' </summary>
 ''' <remarks></remarks>
Public Enum DeviceSheetsRows As Integer
   ''' <summary>
   ''' Counts down the sheet as rows even though the region title says columns.
   ''' </summary>
   RefrigerantNo = 0
   SystemName = 1
   CentralSystem = 2
   OutdoorCount = 3
   IndoorCount = 4
   Joint2 = 5
   Joint4 = 6
   Joint8 = 7
   Refrigerant = 8
   End Enum
#End Region

#Region " Column ENUM for DetailSheet(室内機器詳細) "
 ''' <summary>
 ''' [室内機器詳細]Enumerates the columns.
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum IndoorDetailsSheetsRows As Integer
               ''' <summary>
               ''' Matches IndoorSheetsColumns up to 27; the PMV position is then split over three
               ''' rows and PMVLength is added, so later items shift, e.g. HeaterFlag is 33 here but
               ''' 30 there.
               ''' </summary>
               No = 0
               ModelName = 1
               Name = 2
               Room = 3
               Floor = 4
               CapacityAuto = 5
               CapacityName = 6
               GroupType = 7
               HeaderIndoorUnit = 8
               CoolingDry = 9
               CoolingWet = 10
               HeatingWet = 11
               CoolingCapacity = 12
               SensibleCapacity = 13
               HeatingCapacity = 14
               EquivalentToOutdoorLength = 15
               ActualToOutdoorLength = 16
               EquivalentToBranchLength = 17
               ActualToBranchLength = 18
               ActualToFSUnitLength = 19
               HeightDiff = 20
               PipeSize = 21
               AirFlowSpeed = 22
               AirFlowVolume = 23
               AirFlowVariation = 24
               RemoteControl1 = 25
               RemoteControl2 = 26
               PMVFlag = 27
               PMVPosUpper = 28
               PMVPosInList = 29
               PMVPosLower = 30
               PMVHeight = 31
               PMVLength = 32
               HeaterFlag = 33
               HumidifierFlag = 34
               HumidifierType = 35
               FanSpeed = 36
           End Enum
#End Region

#Region " Column ENUM for HistorySheets(履歴シート) "
''' <summary>
''' [履歴シート]Enumerates the columns.
''' </summary>
Public Enum HistorySheetsColumns As Integer
	''' <summary>
	''' Zero-based column positions on the history sheet.
	''' </summary>
	No = 0
	Version = 1
	CreateDate = 2
	EditDate = 3
	Building = 4
	PropertyNo = 5
	PropertyName = 6
	CustomerName = 7
	ContactName = 8
	Address = 9
	InstallerName = 10
	InstallDate = 11
	CommissioningDate = 12
	PersonInCharge = 13
	Comments = 14
	FilePath = 15
End Enum
#End Region

#Region " Column ENUM for IndoorSheet "

#Region " Object Name Column ENUM for IndoorSheet "
''' <summary>
''' [室内機シート]Enumerates the columns.
''' </summary>
Public Enum IndoorSheetsColumns As Integer
	''' <summary>
	''' Zero-based column positions on the indoor sheet; SortNo is the last column.
	''' </summary>
	No = 0
	ModelName = 1
	Name = 2
	Room = 3
	Floor = 4
	CapacityAuto = 5
	CapacityCode = 6
	Group = 7
	Header = 8
	CoolingDry = 9
	CoolingWet = 10
	HeatingWet = 11
	TotalCooling = 12
	SensibleCooling = 13
	Heating = 14
	EquivalentToOutdoorLength = 15
	ActualToOutdoorLength = 16
	EquivalentToBranchLength = 17
	ActualToBranchLength = 18
	ActualToFSUnitLength = 19
	HeightDiff = 20
	PipeSize = 21
	AirFlowSpeed = 22
	AirFlowVolume = 23
	AirFlowVariation = 24
	RemoteControl1 = 25
	RemoteControl2 = 26
	PMVFlag = 27
	PMVPos = 28
	PMVHeight = 29
	HeaterFlag = 30
	Humidifier = 31
	FanSpeed = 32
	SortNo = 33
End Enum

#Region " Column ENUM for 室内機シートの値 "


''' <summary>
''' [室内機シートの値]Enumerates the columns.
''' </summary>
Public Enum FanSpeedTypes As Integer
	''' <summary>
	''' These are codes starting at 4 and counting down, not positions, so 0 and 1 match no member.
	''' </summary>
	High = 4
	Mid = 3
	Low = 2
End Enum

#End Region

#End Region

#End Region

#Region " Column ENUM for InformationSheet(情報シート) "
''' <summary>
''' [情報シート]Enumerates the columns.
''' </summary>
 ''' <remarks></remarks>
 Public Enum InformationSheetsRows As Integer
   ''' <summary>
   ''' Row positions on the information sheet.
   ''' </summary>
   SystemName = 0
   LineNo = 1
   LineName = 2
   OutdoorCapacity = 3
   OutdoorCount = 4
   OutdoorPosition = 5
   IndoorTotalCount = 6
   IndoorTotalCapacity = 7
   IndoorConnectRatio = 8
   End Enum
#End Region

#Region " Column ENUM for OutdoorSheet(室外機シート) "
''' <summary>
''' [室外機シート]Enumerates the columns.
''' </summary>
Public Enum OutdoorSheetsColumns As Integer
	''' <summary>
	''' Zero-based column positions on the outdoor sheet.
	''' </summary>
	No = 0
	CapacityRank = 1
	RefrigerantNo = 2
	Name = 3
	CapacitySize = 4
	CapacityAuto = 5
	MaxSelectionRate = 6
	ConnectRate = 7
	ConnectCount = 8
	CentralSystem = 9
	OutdoorUnitPos = 10
	PowerSupply = 11
	ActualMainPipeLength = 12
	EquivalentMainPipeLength = 13
	SortNo = 14
   End Enum

   ''' <summary>
   ''' Row positions in the outdoor detail view; the shared names carry other numbers than in
   ''' OutdoorSheetsColumns, e.g. Name is 1 here and 3 there.
   ''' </summary>
   Public Enum OutdoorDetailsSheetsRows As Integer
       RefrigerantNo = 0
       Name = 1
       UnitType = 2
       CapacityNo = 3
       MaxSelectionRate = 4
       CentralSystem = 5
       OutdoorUnitPos = 6
       PowerSupply = 7
       ActualMainPipeLength = 8
       EquivalentMainPipeLength = 9
       ActualTShapeLA = 10
       ActualTShapeLB = 11
       EquivalentTShapeLA = 12
       EquivalentTShapeLB = 13
       ActualOutdoorLa = 14
       ActualOutdoorLb = 15
       ActualOutdoorLc = 16
       ActualOutdoorLd = 17
       EquivalentOutdoorLa = 18
       EquivalentOutdoorLb = 19
       EquivalentOutdoorLc = 20
       EquivalentOutdoorLd = 21
       HightAB = 22
       HightAC = 23
       HightAD = 24
   End Enum

#Region " Column ENUM for 系統シートの値 "


 ''' <summary>
 '''系統シートの値
 ''' </summary>
 Public Enum SystemSheetsRows As Integer
   ''' <summary>
   ''' Row positions on the system sheet.
   ''' </summary>
   OutdoorCount = 0
   IndoorCount = 1
   OutdoorBranch = 2
   Joint2 = 3
   Joint4 = 4
   Joint8 = 5
   Refrigerant = 6
   BmsSystem = 7
 End Enum

#End Region
#End Region

#Region " ENUMs for FormDraw("
 ''' <summary>
 ''' 描画データの表示分割処理の分割種類
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum GroupTypes As Integer
   ''' <summary>
   ''' The aliases below share these values, so ToString on such a value may yield either name.
   ''' </summary>
   Individual = 0
   Header = 1
   Followor = 2
   ''' <summary>Names the indoor details use: a unit alone or heading a group, a unit following one.</summary>
   None = Individual
   SingleORGroup = Header
   Family = Followor
 End Enum
 ''' <summary>
 ''' レイアウト情報の種類
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum LineTypes As Integer
   ''' <summary>
   ''' Kinds of layout line.
   ''' </summary>
   Connect = 0
   Earth = 1
   Normal = 2
 End Enum

 ''' <summary>
 ''' レイアウト情報の画像形式
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum ImageFormats As Integer
   ''' <summary>
   ''' Picks the image format for layout output.
   ''' </summary>
   Raster = 0
   Vector = 1
 End Enum

''' <summary>
''' Pipe kinds.
''' </summary>
Public Enum PipeTypes As Integer
	Gas = 0
	Liquid = 1
End Enum

''' <summary>
''' Export targets.
''' </summary>
Public Enum ExportTypes As Integer
	Excel = 0
	Dxf = 1
	Combined = 2
	Pdf = 3
	Report = 4
End Enum
#End Region

#Region "ReportEnums"
 ''' <summary>
 ''' Enum SizeTypes
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum SizeTypes As Integer
   ''' <summary>
   ''' No explicit values: Fixed is 0 and Relative 1.
   ''' </summary>
   Fixed
   Relative
 End Enum

 ''' <summary>
 ''' Enum LayoutTypes
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum LayoutTypes As Integer
   ''' <summary>
   ''' No explicit values, so they count from None at 0 to Cell at 10; inserting a member renumbers
   ''' every later one.
   ''' </summary>
   None
   Report
   Section
   Segment
   Site
   Canvas
   Image
   Shape
   Table
   Row
   Cell
 End Enum

 ''' <summary>
 ''' Enum CheckItems
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum CheckItems As Integer
   ''' <summary>
   ''' Each value equals the CheckSheetsRows member of the same name, so a converted check item
   ''' gives its row on the check sheet.
   ''' </summary>
   OutdoorCapacityRate = 12
   ActualPipeTotalExtension = 13
   EquivalentPipeMaxLength = 14
   ActualPipeMaxLength = 15
   EquivalentMainPipeMaxLength = 16
   ActualMainPipeMaxLength = 17
   FirstDivergencePipeMaxLength = 18
   OutdoorBetweenPipeMaxLength = 19
   OutdoorConnectPipeTotalLength = 20
   IndoorConnectPipeLengthReal = 21
   DivergenceMaxLength = 22
   OutInBetweenHead = 23
   IndoorBetweenHead = 24
   OutdoorBetweenHead = 25
   IndoorParentSetting = 26
   IndoorCorrectionCapacity = 27
 End Enum

 ''' <summary>
 ''' 点検シートの行
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum CheckSheetsRows As Integer
   ''' <summary>
   ''' Rows 0 to 11 hold system and capacity facts; rows 12 to 27 hold the items listed in
   ''' CheckItems.
   ''' </summary>
   SystemName = 0
   BuildingNo = 1
   BuildingName = 2
   LineNo = 3
   LineName = 4
   RefrigerativeAdd = 5
   TotalCheck = 6
   OutdoorCapacity = 7
   OutdoorCount = 8
   OutdoorPosition = 9
   IndoorTotalCount = 10
   IndoorTotalCapacity = 11
   OutdoorCapacityRate = 12
   ActualPipeTotalExtension = 13
   EquivalentPipeMaxLength = 14
   ActualPipeMaxLength = 15
   EquivalentMainPipeMaxLength = 16
   ActualMainPipeMaxLength = 17
   FirstDivergencePipeMaxLength = 18
   OutdoorBetweenPipeMaxLength = 19
   OutdoorConnectPipeTotalLength = 20
   IndoorConnectPipeLengthReal = 21
   DivergenceMaxLength = 22
   OutInBetweenHead = 23
   IndoorBetweenHead = 24
   OutdoorBetweenHead = 25
   IndoorParentSetting = 26
   IndoorCorrectionCapacity = 27
 End Enum

 ''' <summary>
 ''' 判定結果
 ''' </summary>
 ''' <remarks></remarks>
 Public Enum DeterminateItems As Integer
   ''' <summary>
   ''' None is 0, the default of an unset value.
   ''' </summary>
   None = 0
   OutofRange = 1
   ContainingZero = 2
   OverSpec = 3
   NoRelationship = 4
   OverCapacity = 5
   LengthZero = 6
 End Enum

#End Region
