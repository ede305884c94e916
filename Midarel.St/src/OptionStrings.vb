' Holds localized option, note and legend captions as shared read-only strings, filled at run time
' instead of in code. Each field carries a Value attribute with a message id. LoadResource reads
' the culture file, builds a MessageManager over its message resource, then walks the class's
' fields by reflection and sets each tagged one to the message for its id. Until LoadResource
' runs, or when the culture file is absent, the fields keep their default Nothing. Callers should
' therefore load resources before reading any caption.
Imports VALRIVIA.Framework.Attribute
Imports VALRIVIA.Framework.ComponentModel
Imports VALRIVIA.Framework.UI.Forms
Imports VALRIVIA.Framework.UI.Forms.Control
Imports VALRIVIA.Framework.Globalization

Public Class OptionStrings
    ''' <summary>
    ''' The number in each Value attribute is the message id that LoadResource passes to GetMessage
    ''' for this field.
    ''' </summary>
    <Value(1300)>
    Public Shared ReadOnly PositionUpper As String

    <Value(1301)>
    Public Shared ReadOnly PositionCenter As String

    <Value(1302)>
    Public Shared ReadOnly PositionLower As String

    <Value(1303)>
    Private Shared ReadOnly HorsePowerUnit As String

    <Value(1304)>
    Public Shared ReadOnly EquivalentUnit As String

    <Value(1305)>
    Public Shared ReadOnly FanSpeedHigh As String

    <Value(1306)>
    Public Shared ReadOnly FanSpeedMid As String

    <Value(1307)>
    Public Shared ReadOnly FanSpeedLow As String

    <Value(1308)>
    Public Shared ReadOnly FanSpeedBreeze As String

    <Value(1309)>
    Public Shared ReadOnly RuleCheckNote As String

    <Value(1310)>
    Public Shared ReadOnly FactorNote As String

    <Value(1311)>
    Public Shared ReadOnly OutputMessage1 As String

    <Value(1312)>
    Public Shared ReadOnly OutputMessage2 As String

    <Value(1313)>
    Public Shared ReadOnly OutputMessage3 As String

    <Value(1314)>
    Public Shared ReadOnly OutputMessage4 As String

    <Value(1315)>
    Public Shared ReadOnly DefaultOutdoorName As String

    ''' <summary>
    ''' Ids need not be consecutive: 1316 and 1318 are simply never requested.
    ''' </summary>
    <Value(1317)>
    Public Shared ReadOnly DivideCapacityNote As String

    <Value(1319)>
    Public Shared ReadOnly IndoorSupplyTerminal As String

    <Value(1320)>
    Public Shared ReadOnly DistrustHeight As String

    <Value(1321)>
    Public Shared ReadOnly OutOfSpecificationsLimits As String

    <Value(1322)>
    Public Shared ReadOnly ReportGasSideItem As String

    <Value(1323)>
    Public Shared ReadOnly ReportThreePipeGasSideItem As String

    <Value(1326)>
    Public Shared ReadOnly OutOfNormalOutdoorTemperature As String
    <Value(1327)>
    Public Shared ReadOnly OutOfNormalSelectionRate As String
    <Value(1328)>
    Public Shared ReadOnly ExceedsHeightBetweenIndoorLimitNote As String
    <Value(1329)>
    Public Shared ReadOnly BelowRatioIsNotRecommendedNote As String
    <Value(1330)>
    Public Shared ReadOnly WithinRangeOfContactAgent As String
    <Value(1331)>
    Public Shared ReadOnly ReferTechnicalDocumentForFAIntake As String
    <Value(1332)>
    Public Shared ReadOnly TemperatureOutOfRangeForFAIntake As String

    ''' <summary>
    ''' The 3101 to 3127 block holds the column captions for the outdoor, indoor, pipe and
    ''' three-pipe legend tables.
    ''' </summary>
    <Value(3101)>
    Public Shared ReadOnly OutdoorLegendTitle As String

    <Value(3102)>
    Public Shared ReadOnly OutdoorLegendModelName As String

    <Value(3103)>
    Public Shared ReadOnly OutdoorLegendCoolingCapacity As String

    <Value(3104)>
    Public Shared ReadOnly OutdoorLegendHeatingCapacity As String

    <Value(3105)>
    Public Shared ReadOnly OutdoorLegendIndoorCoolingCapacity As String

    <Value(3106)>
    Public Shared ReadOnly OutdoorLegendIndoorHeatingCapacity As String

    <Value(3107)>
    Public Shared ReadOnly OutdoorLegendName As String

    <Value(3108)>
    Public Shared ReadOnly IndoorLegendTitle As String

    <Value(3109)>
    Public Shared ReadOnly IndoorLegendName As String

    <Value(3110)>
    Public Shared ReadOnly IndoorLegendType As String

    <Value(3111)>
    Public Shared ReadOnly IndoorLegendModel As String

    <Value(3112)>
    Public Shared ReadOnly IndoorLegendCapacityRank As String

    <Value(3113)>
    Public Shared ReadOnly IndoorLegendCoolingCapacity As String

    <Value(3114)>
    Public Shared ReadOnly IndoorLegendHeatingCapacity As String

    <Value(3115)>
    Public Shared ReadOnly IndoorLegendRoom As String

    <Value(3116)>
    Public Shared ReadOnly IndoorLegendFloor As String

    <Value(3117)>
    Public Shared ReadOnly PipeLegendTitle As String

    <Value(3118)>
    Public Shared ReadOnly PipeLegendGasDiameter As String

    <Value(3119)>
    Public Shared ReadOnly PipeLegendLiquidDiameter As String

    <Value(3120)>
    Public Shared ReadOnly PipeLegendActualLength As String

    <Value(3121)>
    Public Shared ReadOnly PipeLegendEquivalentLength As String

    <Value(3122)>
    Public Shared ReadOnly ThreePipeLegendTitle As String

    ''' <summary>
    ''' The three-pipe legend has two gas diameter captions, suction and discharge, where the
    ''' two-pipe legend has one.
    ''' </summary>
    <Value(3123)>
    Public Shared ReadOnly ThreePipeLegendSuctionGasDiameter As String

    <Value(3124)>
    Public Shared ReadOnly ThreePipeLegendDischargeGasDiameter As String

    <Value(3125)>
    Public Shared ReadOnly ThreePipeLegendLiquidDiameter As String

    <Value(3126)>
    Public Shared ReadOnly ThreePipeLegendActualLength As String

    <Value(3127)>
    Public Shared ReadOnly ThreePipeLegendEquivalentLength As String

    ''' <summary>
    ''' リソースをロードする
    ''' </summary>
    Public Shared Sub LoadResource()

        ' Location of the culture file, resolved by Util.LocalizeUtil for the key "Culture".
        Dim path As String = Util.LocalizeUtil.GetLocalizedPath("Culture")
        Dim cultureEntity As Localizer.CultureEntity = Nothing
        ' When the file is missing, cultureEntity stays Nothing and no field is touched.
        If System.IO.File.Exists(path) Then
            Dim cultureSerializer As New VALRIVIA.Framework.Serialization.XmlFileSerializer(Of Localizer.CultureEntity)
            ' Reads the XML culture file into a CultureEntity that holds the message resource.
            cultureEntity = cultureSerializer.Deserialize(String.Format(path))

        End If
        ' This guard also skips loading when deserialization yields Nothing.
        If cultureEntity IsNot Nothing Then

            ' The manager looks up message text by id in the culture's resource.
            Dim messageManager As New MessageManager
            messageManager.Resource = cultureEntity.MessageResource

            ' GetFields() with no binding flags returns public fields only, so only public
            ' captions are filled.
            Dim fields As System.Reflection.FieldInfo() = GetType(OptionStrings).GetFields()
            For Each field In fields
                Dim attributes As ValueAttribute() = field.GetCustomAttributes(GetType(ValueAttribute), False)
                ' Fields without a Value attribute are left alone, and only the first attribute is
                ' used.
                If attributes.Length > 0 Then
                    ' Converts the attribute value to an integer id. With 1305, for example,
                    ' FanSpeedHigh gets GetMessage(1305).
                    Dim id As Integer = System.Convert.ToInt32(attributes(0).Value)
                    ' The fields are Shared, so SetValue ignores its target argument. Calling
                    ' LoadResource again overwrites every tagged public field with the current
                    ' culture's text.
                    field.SetValue(field, messageManager.GetMessage(id))
                End If
            Next
        End If
    End Sub
End Class
