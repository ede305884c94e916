' Generates the seasonal power consumption workbook from a calculation pattern supplied by the
' caller. Generate loads parameter data (temperatures, plus other models when
' AllowCompareToOtherModel is set) and sorts it. It then fills the pattern from the settings, and
' builds the blocks from the pattern, the parameter and a temperature table computed from both.
' ExcelLayoutSolver writes those blocks into a manager from ExcelManagerFactory, and the result is
' saved beside the given path. The pattern and parameter are fields shared by these steps, so
' their order in Generate matters.
Imports Midarel.St.Graphics
Imports Midarel.St.Excel
Imports Midarel.St.Entity
Imports Midarel.St.Document.Block
Imports Midarel.St.Manager
Imports Midarel.St.Util

Imports spc = Midarel.Spc
Imports poco = Midarel.St.Poco

Namespace Document
    Public Class PowerGenerator
        Inherits AbstractGenerator

        Private _caltulationPattern As spc.Entity.PatternEntity
        Private _parameter As spc.Entity.Parameter

        ''' <summary>
        ''' Read during Generate, both to decide whether other models are loaded and to configure
        ''' the block factory, so it has to be set before Generate is called.
        ''' </summary>
        Public Property AllowCompareToOtherModel() As Boolean = False

        Public Sub New(ByVal exportType As ExportType, _
                       ByVal settings As Midarel.Entity.Settings, _
                       ByVal equipment As Midarel.Entity.EquipmentEntity, _
                       ByVal caltulationPattern As spc.Entity.PatternEntity)
            ' No drawing or project is passed to the base class; this generator works only from
            ' settings, equipment and the calculation pattern.
            MyBase.New(exportType, settings, equipment, Nothing, Nothing)

            _caltulationPattern = caltulationPattern
        End Sub

        Public Overrides Sub Generate(ByVal filePath As String)
            ' Runs first because CreateBlock and CreateTemperatureTable read _parameter, which is
            ' assigned only here.
            SetCalculationParameter()
            SetCalculationPattern()

            Dim layoutBuilder = CreateBlock()

            Dim excelManagerFactory = New ExcelManagerFactory()
            Dim manager = excelManagerFactory.Create()
            ' The solver writes the layout blocks into the manager; nothing is saved until Save
            ' below.
            Dim solver = New ExcelLayoutSolver(manager, layoutBuilder.GetLayout())
            solver.Create()

            ' filePath only decides the directory; the file name is always built from the property
            ' name.
            Dim secondFilePath = Me.GetDestination(filePath)
            manager.Save(secondFilePath)

            Me.OnGenerated(secondFilePath)
        End Sub

        Private Function CreateBlock() As ILayoutBuilder
            Dim offset = New OffsetDictionary()

            Dim blockFactory = New Block.Power.BlockFactory.Builder() With {.Offset = offset, _
                                                                            .CalculatePattern = Me._caltulationPattern, _
                                                                            .Parameter = Me._parameter, _
                                                                            .TemperatureTable = CreateTemperatureTable(), _
                                                                            .Settings = MyBase.Settings, _
                                                                            .AllowCompareToOtherModel = AllowCompareToOtherModel _
                                                                           }.Build()

            Return blockFactory.Create()

        End Function

        Private Function CreateTemperatureTable() As DataTable
            Dim factory = New spc.Calculater.TemperatureTable(_parameter, _caltulationPattern)
            Return factory.Create()
        End Function

        ''' <summary>
        ''' If basePath is an existing directory, it is used directly; otherwise it is treated as a
        ''' file path and only its directory is kept. For example, "out\plan.xls" becomes "out", so
        ''' the result is "out\Seasonal Power Consumption_&lt;property&gt;.xls".
        ''' </summary>
        Private Function GetDestination(ByVal basePath As String) As String
            Dim directory = String.Empty

            If IO.Directory.Exists(basePath) Then
                directory = basePath
            Else
                directory = IO.Path.GetDirectoryName(basePath)
            End If

            Dim fileNmae = PathUtils.ReplaseInvalidChars(String.Format("Seasonal Power Consumption_{0}.xls", Me.Settings.SystemSetting.PropertyName()))

            Return IO.Path.Combine(directory, fileNmae)
        End Function

        Private Sub SetCalculationPattern()
            ' When the display unit is Fahrenheit, the stored temperatures are converted to
            ' Celsius before being rounded to whole numbers by Convert.ToInt32. For example, 95 °F
            ' gives 35 and 50 °F gives 10, so the pattern always holds Celsius.
            If Settings.OptionSetting.View.TemperatureUnit = Midarel.TemperatureUnits.Fahrenheit Then
                _caltulationPattern.CoolTemperatureOutside = Convert.ToInt32(Midarel.Common.Util.ConvertUtils.ToCelsius(CDbl(Settings.SystemSetting.CoolingTemperature.Value)))
                _caltulationPattern.HeatTemperatureOutside = Convert.ToInt32(Midarel.Common.Util.ConvertUtils.ToCelsius(CDbl(Settings.SystemSetting.HeatingTemperature.Value)))
            Else
                _caltulationPattern.CoolTemperatureOutside = Convert.ToInt32(Settings.SystemSetting.CoolingTemperature)
                _caltulationPattern.HeatTemperatureOutside = Convert.ToInt32(Settings.SystemSetting.HeatingTemperature)
            End If

            ' The frequency is copied from the settings into the pattern.
            _caltulationPattern.Frequency = Settings.Frequency()

            For Each outdoor As Midarel.Entity.OutdoorSetting In Settings.OutdoorSettings
                Dim outdoorDetail As Entity.OutdoorDetails = New OutdoorDetails(outdoor, Settings, Equipment)
                ' Adds one capacity name per outdoor setting, in Settings order, to whatever the
                ' pattern's Models list already holds.
                _caltulationPattern.Models.Add(outdoorDetail.CapacityName)
            Next
        End Sub

        Private Sub SetCalculationParameter()
            InitializeParameter()
            SortParameter()
        End Sub

        Private Sub InitializeParameter()
            ' LoadTemperature has to come first: it creates _parameter, and LoadOtherModel then
            ' assigns into it.
            LoadTemperature()
            If AllowCompareToOtherModel Then
                LoadOtherModel()
            End If
        End Sub

        Private Sub LoadTemperature()
            Dim manager = New spc.Manager.ParameterManager()
            _parameter = manager.Read(True)
        End Sub

        Private Sub LoadOtherModel()
            ' The other-model file path is the application folder combined with the "SPC_Other"
            ' application setting.
            Dim path = IO.Path.Combine(VALRIVIA.Framework.Util.AppUtils.GetAppPath(), VALRIVIA.Framework.Util.AppUtils.GetAppSetting("SPC_Other"))
            Dim manager = New spc.Manager.ModelManager()
            _parameter.Others = manager.Read(path)
        End Sub

        Private Sub SortParameter()
            ' BinarySearch is valid only on a sorted list, hence the sort first. The probe entity
            ' carries only the pattern's Country, and the search relies on
            ' CountryInformationEntity's ordering.
            _parameter.Countries.Sort()

            Dim indexOf As Integer = _parameter.Countries.BinarySearch(New spc.Entity.CountryInformationEntity(_caltulationPattern.Country))
            ' A negative index means the country was not found; in that case, no city list is
            ' sorted.
            If indexOf >= 0 Then
                _parameter.Countries(indexOf).Cities.Sort()
            End If
        End Sub

    End Class
End Namespace
