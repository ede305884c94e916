' Builds SubmittalFileInfo lists from the PDF files of one directory, which defaults to "docs"
' under the local user application data path. Each public overload only chooses the set of
' accepted capacity names and hands it to RecognizeCore. That set is every name from the model
' XML, the names selected in a Settings, or one product's name. RecognizeCore classifies each file
' and can reduce the result to the highest version per capacity name.
Imports VALRIVIA.Framework.Util.AppUtils
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Text
Imports Midarel.Common.Util.AppUtils
Imports Midarel.Entity


Namespace Submittal
''' <summary>
''' Submittalソフトの機能を表すクラス。
''' ドキュメントファイルを認識する。
''' </summary>
Partial Public Class SubmittalFileRecognizer


#Region "Shared"
    Public Shared Function Recognize(ByVal newestOnly As Boolean) As IEnumerable(Of SubmittalFileInfo)
        Return Recognize(IO.Path.Combine(GetLocalUsersAppDataPath, "docs"), newestOnly)
    End Function

    ''' <summary>
    ''' <paramref name="sourceDirectory" />を検索し、取り扱い可能なドキュメントファイルの一覧を取得する。
    ''' </summary>
    ''' <param name="sourceDirectory">検索元となるディレクトリ</param>
    ''' <param name="newestOnly">各モデルについて最新のドキュメントのみを取得する場合、<c>True</c></param>
    ''' <returns>認識したドキュメントファイル</returns>
    Public Shared Function Recognize(ByVal sourceDirectory As String, ByVal newestOnly As Boolean) As IEnumerable(Of SubmittalFileInfo)
        ' ToList runs the name query once; without it, every Contains call inside Create would
        ' re-run the chained queries.
        Return RecognizeCore(sourceDirectory, newestOnly, GetAllCapacityName.ToList)
    End Function

    Public Shared Function Recognize(ByVal sourceDirectory As String, ByVal settings As Settings, ByVal newestOnly As Boolean) As IEnumerable(Of SubmittalFileInfo)
        Return RecognizeCore(sourceDirectory, newestOnly, GetSelectedCapacityName(settings).ToList)
    End Function

    Public Shared Function Recognize(ByVal product As IProduct, ByVal newestOnly As Boolean) As IEnumerable(Of SubmittalFileInfo)
        Return Recognize(IO.Path.Combine(GetLocalUsersAppDataPath, "docs"), product, newestOnly)
    End Function
    Public Shared Function Recognize(ByVal sourceDirectory As String, ByVal product As IProduct, ByVal newestOnly As Boolean) As IEnumerable(Of SubmittalFileInfo)
        ' Only files whose captured capacity equals product.Name exactly come back valid.
        Return RecognizeCore(sourceDirectory, newestOnly, {product.Name})
    End Function




    ''' <summary>
    ''' A missing directory gives an empty result rather than an exception, and only the top level
    ''' of the directory is searched. The Select is deferred, so files are classified each time the
    ''' result is enumerated. With newestOnly false, the result includes invalid files.
    ''' </summary>
    Private Shared Function RecognizeCore(ByVal sourceDirectory As String, ByVal newestOnly As Boolean, ByVal capacities As IEnumerable(Of String)) As IEnumerable(Of SubmittalFileInfo)

        If Not IO.Directory.Exists(sourceDirectory) Then
            Return Enumerable.Empty(Of SubmittalFileInfo)()
        End If

        Dim FileList As String() = IO.Directory.GetFiles(sourceDirectory, "*.pdf")
        Dim recognized = FileList.Select(Function(filePath) SubmittalFileInfo.Create(filePath, capacities))

        If Not newestOnly Then
            Return recognized
        End If

        ' In newest mode, invalid files are dropped, the rest are grouped by capacity name, and
        ' the file with the greatest Version is kept from each group; for example A_01.pdf,
        ' A_03.pdf and B_02.pdf give A_03.pdf and B_02.pdf.
        Dim recognizedValid = recognized.Where(Function(file) file.InvalidReason = InvalidReason.None)
        Dim latestVersions = recognizedValid.GroupBy(Function(file) file.CapacityName).Select(
            Function(files) files.MaxBy(Function(file) file.Version))

        Return latestVersions
    End Function

    Private Shared Function GetAllCapacityName() As IEnumerable(Of String)
        ' The model file path comes from the "Model" application setting, resolved against the
        ' application path.
        Dim modelPath As String = IO.Path.Combine(GetAppPath, GetAppSetting("Model"))
        Dim serialize As New XmlFileSerializer(Of EquipmentCollection)
        Dim collection As EquipmentCollection = serialize.Deserialize(modelPath)

        Dim outdoorNames = collection.Items.SelectMany(Function(model) model.Outdoor).SelectMany(Function(outdoor) outdoor.Capacity).Select(
    Function(capacity) capacity.Name).Distinct()

        Dim indoorNames = collection.Items.SelectMany(Function(model) model.Indoor).SelectMany(Function(indoor) indoor.Capacity).Select(
            Function(capacity) capacity.Name).Distinct()

        Dim fsNames = collection.Items.SelectMany(Function(model) model.FS).Select(Function(fs) fs.Name).Distinct()
        Dim crcNames = collection.Items.SelectMany(Function(model) model.Controller).Select(Function(crc) crc.Name).Distinct()
        Dim systemNames = collection.Items.SelectMany(Function(model) model.System).Select(Function(system) system.ModelName).Distinct()

        ' Distinct works within each category only, so a name shared by two categories appears
        ' twice; this does not affect the Contains lookup in Create.
        Return outdoorNames.Concat(indoorNames).Concat(fsNames).Concat(crcNames).Concat(systemNames)
    End Function

    ''' <summary>
    ''' 物件で選ばれている室外機・室内機・FS ユニットの能力名。機器情報は物件の周波数と仕向け先のものです。
    ''' </summary>
    Private Shared Function GetSelectedCapacityName(ByVal settings As Settings) As IEnumerable(Of String)
        Dim equipment As EquipmentEntity = New St.Manager.EquipmentManager().Read(settings.Frequency, settings.Customer)
        ' Without equipment data for the settings' frequency and customer, no name is accepted, so
        ' every file whose name fits the pattern becomes ModelNotFound.
        If equipment Is Nothing Then Return Enumerable.Empty(Of String)()

        Dim outdoorNames = settings.OutdoorSettings.Select(Function(outdoor) New St.Entity.OutdoorDetails(outdoor, settings, equipment).CapacityName)
        Dim indoorNames = settings.ZoneSetting.GetIndoorList(True).Select(Function(indoor) New St.Entity.IndoorDetails(indoor, settings, equipment).CapacityName)
        Dim fsNames = settings.FSUnitSettings.Select(Function(fs) New St.Entity.FSUnitDetails(fs, settings, equipment).CapacityName)

        ' Null or empty capacity names are removed, and names repeated across outdoor, indoor and
        ' FS units collapse to one.
        Return outdoorNames.Concat(indoorNames).Concat(fsNames).Where(Function(name) Not String.IsNullOrEmpty(name)).Distinct()
    End Function
#End Region


End Class
End Namespace
