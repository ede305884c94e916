' Shows one row per outdoor unit, with check state, system name, wiring line, outdoor name and
' indoor count, and lets the user pick which lines join the selected Lantalia link. SetValue must
' run first: it stores an OutdoorDetails in each row's Tag, which every later method reads back.
' SetCheck then colours rows from the saved connections and the controller capacity.
' RowClickChange toggles rows, and GetSetting turns the checked rows into a
' ConnectSystemColletion. Check and PaintErrorRow apply the DxIF and indoor-count rules, either
' throwing or marking rows NG. Rows that share a wiring system always change state together.
Imports Midarel.St.BmsType
Imports Midarel.Entity
Imports Midarel.St.Entity
Imports VALRIVIA.Framework.UI.Forms.Control
Imports Midarel.St.UI.Forms.Control
Imports Midarel.St.Manager
Imports GrapeCity.Win.ElTabelle
Imports Midarel.St.Extensions
Imports Midarel.St.SheetExtensions
Imports Midarel.St.Calculater

Namespace Sheets

    Public Class ConnectionSystemEditor
        Inherits AbstractSheets

        ''' <summary>
        ''' Column indexes of the sheet, counted up from Check at 0, so each holds its left
        ''' neighbour plus one.
        ''' </summary>
        Public Class Columns
            Public Const Check As Integer = 0
            Public Const SystemName As Integer = Check + 1
            Public Const LineName As Integer = SystemName + 1
            Public Const OutdoorName As Integer = LineName + 1
            Public Const IndoorCount As Integer = OutdoorName + 1
        End Class

        Private _equipment As EquipmentEntity
        Private _messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager
        Private _bmsSystem As BmsType
        Private _networkSystem As BmsType
        Private _remoteType As ControllerType
        ''' <summary>
        ''' Link number being edited. A zero value turns off keeping other links' connections in
        ''' GetSetting.
        ''' </summary>
        Private _selectLantaliaLinkNo As Integer
        Private _unitManager As UnitManager

        Public WriteOnly Property SelectLantaliaLinkNo() As Integer
            Set(ByVal value As Integer)
                _selectLantaliaLinkNo = value
            End Set
        End Property

        ''' <summary>
        ''' When True, IsClickable skips the controller-count limit and every unconnected line stays
        ''' selectable.
        ''' </summary>
        Public Property AllowBmsSystemEditing As Boolean

        Public Sub New(ByVal sheets As SettingSheet, ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal messageManager As VALRIVIA.Framework.UI.Forms.Control.MessageManager, ByVal bmsSystem As BmsType, ByVal networkSystem As BmsType, ByVal remoteType As ControllerType)
            MyBase.New(sheets, settings)
            _equipment = equipment
            _messageManager = messageManager
            _bmsSystem = bmsSystem
            _networkSystem = networkSystem
            _remoteType = remoteType
            _unitManager = UnitManager.Instance
        End Sub

        ''' <summary>
        ''' Clears the sheet by setting MaxRows to 0, then rebuilds one row per outdoor setting in
        ''' the same order, so row i matches Settings.OutdoorSettings(i). Autofit and EndUpdate run
        ''' in Finally, so the sheet leaves update mode even if a row fails.
        ''' </summary>
        Public Sub SetValue()
            Try
                Sheets.BeginUpdate()

                Sheets.MaxRows = 0
                Sheets.MaxRows = Settings.OutdoorSettings.Count
                If Sheets.MaxRows > 0 Then
                    Sheets.ActivePosition = New Position(0, 0)
                End If

                For row As Integer = 0 To Settings.OutdoorSettings.Count - 1
                    SetRowValue(row)
                Next
            Finally
                Sheets.AutofitColumnWidth()
                Sheets.AutofitRowHeight()
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Fills one row and stores its OutdoorDetails in row.Tag, where GetRowTag finds it later.
        ''' The cell indexes 0 to 4 follow the Columns constants.
        ''' </summary>
        Private Sub SetRowValue(ByVal rowIndex As Integer)
            Dim row As Row = Sheets.Rows(rowIndex)
            Dim outdoor As OutdoorSetting = Settings.OutdoorSettings(rowIndex)
            Dim detail As OutdoorDetails = New OutdoorDetails(outdoor, Settings, _equipment, _unitManager)
            row.Tag = detail
            ' A new row starts as None. SetCheck sets the real state later.
            Sheets.SetValue(0, rowIndex, CheckResult.None)
            Sheets.SetValue(1, rowIndex, _unitManager.GetUnitEntity(detail.UnitType).Name)
            Sheets.SetValue(2, rowIndex, detail.WiringSystem)
            Sheets.SetValue(3, rowIndex, detail.Name)
            Sheets.SetValue(4, rowIndex, detail.ConnectedIndoorNo.Count)
        End Sub

        ''' <summary>
        ''' Works out a state for every row from the saved connections. Because SetResult paints the
        ''' whole wiring group, a later row can overwrite the colour set by an earlier row on the
        ''' same line.
        ''' </summary>
        Public Sub SetCheck(ByVal connectSettings As ConnectSystemColletion, ByVal remoteSettings As ControllerSettingCollection)
            Try
                Sheets.BeginUpdate()
                For row As Integer = 0 To Sheets.MaxRows - 1
                    SetRowCheck(row, connectSettings, remoteSettings)
                Next
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' The first saved connection on this row's line decides the state: OK if it belongs to the
        ''' selected link, Pre (greyed out) if another link owns it. With no match, the row is None
        ''' if capacity remains and Pre if the limit is reached.
        ''' </summary>
        Private Sub SetRowCheck(ByVal rowIndex As Integer, ByVal connectSettings As ConnectSystemColletion, ByVal remoteSettings As ControllerSettingCollection)
            Dim detail As OutdoorDetails = GetRowTag(Of OutdoorDetails)(rowIndex)
            For Each connect As ConnectSystemEntity In connectSettings
                If IsSameLine(connect, detail) Then
                    If IsSameLantaliaLink(connect) Then
                        SetResult(rowIndex, CheckResult.OK)
                    Else
                        SetResult(rowIndex, CheckResult.Pre)
                    End If
                    Return
                End If
            Next

            If IsClickable(detail.WiringSystem, remoteSettings) Then
                SetResult(rowIndex, CheckResult.None)
            Else
                SetResult(rowIndex, CheckResult.Pre)
            End If
        End Sub

        ''' <summary>
        ''' Sums the settings already placed on this wiring system across the counted collections
        ''' and compares the sum with the counter's limit. For example, with a limit of 3, counts of
        ''' 1, 1 and 0 give 2 and the row is clickable; a total of 3 is not.
        ''' </summary>
        Private Function IsClickable(ByVal wiringSystem As String, ByVal remoteSettings As ControllerSettingCollection) As Boolean
            If AllowBmsSystemEditing Then Return True

            Dim counter As New ControllerConnectableCounter(Settings, _equipment)
            Dim limit As Integer = counter.Calculate(_bmsSystem, _networkSystem)
            Dim count As Integer = 0
            For Each setting As ControllerSettingCollection In GetCountCheckTargets(remoteSettings)
                count += setting.GetSettingCountInWiringSystem(wiringSystem)
            Next
            Return count < limit
        End Function

        ''' <summary>
        ''' Returns the two central-controller collections of the other kinds plus the collection
        ''' being edited, so each kind is counted once. If _remoteType matches none of the three
        ''' cases, only the editing collection is counted.
        ''' </summary>
        Private Function GetCountCheckTargets(ByVal editingSetting As ControllerSettingCollection) As IEnumerable(Of ControllerSettingCollection)
            Dim list As New List(Of ControllerSettingCollection)
            Select Case _remoteType
                Case ControllerType.Compliant
                    list.Add(Settings.CentralControllerSetting.CentralSettings)
                    list.Add(Settings.CentralControllerSetting.OnOffSettings)
                Case ControllerType.Central
                    list.Add(Settings.CentralControllerSetting.CompliantSettings)
                    list.Add(Settings.CentralControllerSetting.OnOffSettings)
                Case ControllerType.OnOff
                    list.Add(Settings.CentralControllerSetting.CompliantSettings)
                    list.Add(Settings.CentralControllerSetting.CentralSettings)
            End Select
            list.Add(editingSetting)
            Return list
        End Function

        ''' <summary>
        ''' Builds the result from rows whose check cell reads 1. Each row becomes a connection on
        ''' the selected link, and it is added only if BinarySearch finds no equal entry.
        ''' </summary>
        Public Function GetSetting(ByVal connectSettings As ConnectSystemColletion) As ConnectSystemColletion
            Dim setting As New ConnectSystemColletion()

            For row As Integer = 0 To Sheets.MaxRows - 1
                If Sheets.GetValue(Of Integer)(0, row) = 1 Then
                    Dim detail As OutdoorDetails = GetRowTag(Of OutdoorDetails)(row)
                    Dim connect As New ConnectSystemEntity With {
                        .LantaliaLinkNo = _selectLantaliaLinkNo,
                        .No = detail.No,
                        .SystemName = _unitManager.GetUnitEntity(detail.UnitType).Name,
                        .LineName = detail.WiringSystem,
                        .IndoorCount = detail.ConnectedIndoorNo.Count
                    }
                    ' BinarySearch needs a sorted list, so the list is sorted again after each
                    ' insert.
                    If setting.BinarySearch(connect) < 0 Then
                        setting.Add(connect)
                        setting.Sort()
                    End If
                End If
            Next
            ' Connections that belong to other links are carried over unchanged, so editing one
            ' link doesn't drop the others. When the link number is 0, only the checked rows are
            ' returned.
            If _selectLantaliaLinkNo <> 0 Then
                For Each connect As ConnectSystemEntity In connectSettings
                    If connect.LantaliaLinkNo <> _selectLantaliaLinkNo Then
                        setting.Add(connect)
                    End If
                Next
            End If
            setting.Sort()
            Return setting
        End Function

        ''' <summary>
        ''' Writes the state and colour to the row and to every other row on the same wiring system.
        ''' </summary>
        Private Sub SetResult(ByVal row As Integer, ByVal check As CheckResult)
            Dim color As Color = GetRowColor(check)
            For Each index As Integer In GetWiringIndexes(row)
                Sheets.SetValue(0, index, check)
                Sheets.Rows(index).BackColor = color
            Next
        End Sub

        Private Function GetRowColor(ByVal check As CheckResult) As Color
            Select Case check
                Case CheckResult.OK
                    Return Color.Aquamarine
                Case CheckResult.Pre
                    Return Color.DarkGray
                Case CheckResult.NG
                    Return Color.Tomato
                Case Else
                    Return Color.White
            End Select
        End Function

        ''' <summary>
        ''' The clicked row comes first, followed by every other row whose WiringSystem is equal by
        ''' String.Equals. Two rows with a Nothing wiring system therefore count as the same line.
        ''' </summary>
        Private Function GetWiringIndexes(ByVal row As Integer) As IEnumerable(Of Integer)
            Dim detail As OutdoorDetails = GetRowTag(Of OutdoorDetails)(row)
            Dim list As New List(Of Integer)()
            list.Add(row)
            For r As Integer = 0 To Sheets.MaxRows - 1
                If r <> row Then
                    If String.Equals(GetRowTag(Of OutdoorDetails)(r).WiringSystem, detail.WiringSystem) Then
                        list.Add(r)
                    End If
                End If
            Next
            Return list
        End Function

        ''' <summary>
        ''' Pre rows ignore clicks. OK and NG go back to None, and None becomes OK. For Compliant
        ''' controllers, a line already connected to another link stays None.
        ''' </summary>
        Public Sub RowClickChange(ByVal e As ClickEventArgs, ByVal connectSettings As ConnectSystemColletion)
            Try
                Sheets.BeginUpdate()
                Dim check As CheckResult = Sheets.GetValue(Of CheckResult)(0, e.Row)
                Select Case check
                    Case CheckResult.Pre
                    Case CheckResult.OK, CheckResult.NG
                        SetResult(e.Row, CheckResult.None)
                    Case CheckResult.None
                        Dim target As OutdoorDetails = GetRowTag(Of OutdoorDetails)(e.Row)
                        If _remoteType = ControllerType.Compliant Then
                            For Each connect As ConnectSystemEntity In connectSettings
                                If Not IsSameLantaliaLink(connect) AndAlso IsSameLine(connect, target) Then
                                    Return
                                End If
                            Next
                        End If

                        SetResult(e.Row, CheckResult.OK)
                End Select
            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' Runs only when at least one setting has connections. Each setting is checked for the
        ''' limit passed as 16, then each connected outdoor unit is checked against the DxIF rule
        ''' and the indoor count, and then each connection is checked for whether its line may
        ''' connect. The first failure throws.
        ''' </summary>
        Public Sub Check(ByVal settings As ControllerSettingCollection)
            If IsCheckTargetSetting(settings) Then
                For Each setting As ControllerSettingEntity In settings
                    If setting.IsOverLimitOfOneLantaliaLink(16) Then
                        Throw New ApplicationException(_messageManager.GetMessage(1054, 16))
                    End If

                    For Each o As OutdoorSetting In setting.ConnectSystemCollection.Select(Function(c) Me.Settings.OutdoorSettings.GetOutdoorSetting(c.No))
                        Dim dxIfRule As Connects.Rules.DxIF.DxIF0to10ControllerConnectingRule = New Connects.Rules.DxIF.DxIF0to10ControllerConnectingRule(Me.Settings)
                        If Not dxIfRule.IsMatch(o, settings) Then
                            Throw New ApplicationException(_messageManager.GetMessage(1055))
                        End If
                        ' Match does nothing on success and rethrows the
                        ' IndoorCountViolationException on failure. That exception is not wrapped
                        ' in an ApplicationException.
                        IntegrityChecker.CheckIndoorOfWiringSystem(o, Me.Settings, 0, settings, Nothing, Nothing).
                                            Match(
                                                Result.EmptyAction(Of Unit)(),
                                                Sub(ex As IndoorCountViolationException)
                                                    Throw ex
                                                End Sub)
                    Next

                    For Each connection As ConnectSystemEntity In setting.ConnectSystemCollection
                        If Not IsValidConnection(connection) Then
                            Throw New ApplicationException(_messageManager.GetMessage(1052))
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' A connection matches a row only when its outdoor No, its system name taken from the unit
        ''' type, and its line name are all equal.
        ''' </summary>
        Private Function IsSameLine(ByVal setting As ConnectSystemEntity, ByVal detail As OutdoorDetails) As Boolean
            Return setting.No = detail.No AndAlso
                   setting.SystemName = _unitManager.GetUnitEntity(detail.UnitType).Name AndAlso
                   setting.LineName = detail.WiringSystem
        End Function

        Private Function IsSameLantaliaLink(ByVal setting As ConnectSystemEntity) As Boolean
            Return _selectLantaliaLinkNo = setting.LantaliaLinkNo
        End Function

        Private Function IsCheckTargetSetting(ByVal settings As ControllerSettingCollection) As Boolean
            For Each s As ControllerSettingEntity In settings
                If s.ConnectSystemCollection.Count <> 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' A connection is invalid if any row on the same line reports CanAttemptConnect as False.
        ''' </summary>
        Private Function IsValidConnection(ByVal connection As ConnectSystemEntity) As Boolean
            For row As Integer = 0 To Sheets.MaxRows - 1
                Dim detail As OutdoorDetails = GetRowTag(Of OutdoorDetails)(row)
                If IsSameLine(connection, detail) AndAlso Not detail.CanAttemptConnect() Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Marks as NG, together with their wiring groups, the rows whose outdoor unit fails the
        ''' DxIF rule or the indoor-count check for the active collection. Rows that pass keep their
        ''' current state.
        ''' </summary>
        Public Sub PaintErrorRow(ByVal activeRemoteCollection As ControllerSettingCollection)
            For Each target As OutdoorSetting In activeRemoteCollection.SelectMany(Function(remote) remote.ConnectSystemCollection).Select(Function(c) Settings.OutdoorSettings.GetOutdoorSetting(c.No))
                ' Finds the sheet row for the target outdoor No. First throws if no row has that
                ' No.
                Dim row = (From index As Integer In Enumerable.Range(0, Sheets.MaxRows)
                           Select RowIndex = index, OutdoorNo = GetRowTag(Of OutdoorDetails)(index).No).
                          First(Function(o) o.OutdoorNo = target.No)

                Dim dxIfRule = New Connects.Rules.DxIF.DxIF0to10ControllerConnectingRule(Settings)
                If Not dxIfRule.IsMatch(target, activeRemoteCollection) Then
                    SetResult(row.RowIndex, CheckResult.NG)
                ElseIf IntegrityChecker.CheckIndoorOfWiringSystem(target, Settings, 0, activeRemoteCollection, Nothing, Nothing).IsFail Then
                    SetResult(row.RowIndex, CheckResult.NG)
                End If
            Next
        End Sub

    End Class
End Namespace
