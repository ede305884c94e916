' Two editors show electric-current values for one outdoor unit in column 0 of a settings sheet,
' warn about a protection device size that is out of range, and copy edited rows back into that
' unit's settings. A helper class builds header text with unit marks and required-field markers.
' Assigning CurrentOutdoorNo calls SetValue, which clears the column, looks up the outdoor
' setting, and builds an OutdoorDetails from it, the settings and the equipment to fill each row.
' Validate checks the active cell and Register writes two rows back. All three methods share the
' row constants in the nested Rows classes, so those constants must match the sheet layout.
Imports System.Windows.Forms
Imports Midarel.Entity

Namespace Sheets

    ''' <summary>
    ''' Editor for the indoor-side rows: the connected total minimum circuit, the protection device
    ''' size and the wire size.
    ''' </summary>
    Public Class IndoorElectricCurrentEditor
        Inherits AbstractSheets

        ''' <summary>
        ''' The equipment passed to each new OutdoorDetails, so the displayed values depend on it as
        ''' well as on the settings.
        ''' </summary>
        Private _equipment As EquipmentEntity

        Private _currentOutdoorNo As Integer
        ''' <summary>
        ''' The setter redraws the sheet at once, even when the same number is assigned again, so
        ''' the sheet must be usable before this is set.
        ''' </summary>
        Public Property CurrentOutdoorNo() As Integer
            Get
                Return _currentOutdoorNo
            End Get
            Set(ByVal value As Integer)
                _currentOutdoorNo = value
                SetValue()
            End Set
        End Property

        Public Sub New(ByVal sheets As St.UI.Forms.Control.SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity)
            MyBase.new(sheets, settings)
            _equipment = equipment
        End Sub

#Region "内部変数"
#Region "行インデックス"
        ''' <summary>
        ''' Row indexes in column 0, read by SetValue, Validate and Register alike.
        ''' </summary>
        Public Class Rows
            Public Const TotalMinimumCircuit As Integer = 0                 '合計最小回路容量
            Public Const ProtectionDeviceSize As Integer = 1                    '過電流遮断器の容量
            Public Const WireSize As Integer = 2                            '電線の太さ
        End Class

#End Region
#End Region

        Public Sub SetValue()

            Try
                Sheets.BeginUpdate()

                ' Blanks every row first, so a unit that is not found leaves an empty column
                ' rather than the previous unit's values.
                Dim max As Integer = Sheets.MaxRows - 1
                For row = 0 To max
                    Sheets.SetValue(0, row, String.Empty)
                Next row

                Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
                ' This Return still runs the Finally block, so EndUpdate stays paired with
                ' BeginUpdate.
                If (Nothing Is outdoor) Then
                    Return
                End If

                Dim outdoorDetails As New St.Entity.OutdoorDetails(outdoor, Settings, _equipment)

                '合計最小回路容量（オーバーライド不可）
                Sheets.SetValue(0, Rows.TotalMinimumCircuit, outdoorDetails.ConnectedTotalMinimumCircuit)

                '過電流遮断器の容量
                Dim protectionDeviceSize As Double = If(outdoorDetails.ElectricCurrent.IndoorProtectionDeviceSize <> 0, outdoorDetails.ElectricCurrent.IndoorProtectionDeviceSize, outdoorDetails.ConnectedOvercurrentProtection)
                ' A stored size of 0 means no entry, so the computed connected value is shown. For
                ' example, stored 0 with computed 20 shows 20, and stored 30 shows 30. Register
                ' later stores whatever this row holds, so a shown fallback becomes a stored
                ' value.
                Sheets.SetValue(0, Rows.ProtectionDeviceSize, protectionDeviceSize)

                '電線の太さ
                Sheets.SetValue(0, Rows.WireSize, outdoorDetails.ElectricCurrent.IndoorWireSize)
                ' Runs after every row is filled so heights fit the final text.
                Sheets.AutofitRowHeight()

            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 入力チェック
        ''' </summary>
        Public Sub Validate()
            ' Only column 0 holds values, so edits in any other column are not checked.
            If Sheets.ActivePosition.Column <> 0 Then
                Return
            End If
            Select Case Sheets.ActivePosition.Row

                Case Rows.ProtectionDeviceSize '過電流遮断器の容量
                    Dim protectionSize As Double = Convert.ToDouble(Sheets.ActiveCell.Value)
                    ' Zero or negative sizes raise no warning. Otherwise the size is compared with
                    ' the total already shown in row 0: with a total of 25, an entry of 20 warns
                    ' and 30 does not. The warning only informs and does not undo the entry.
                    If 0 < protectionSize AndAlso protectionSize < Sheets.GetValue(Of Double)(0, Rows.TotalMinimumCircuit) Then
                        ' 過電流遮断器の容量が合計最小回路容量に対し既定外の値です。
                        Sheets.MessageManager.Show(2802, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

            End Select
        End Sub

        ''' <summary>
        ''' Copies the two editable rows into the outdoor setting. Nothing is written when the unit
        ''' is not found, and no range check runs here.
        ''' </summary>
        Public Sub Register()
            Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
            If (Nothing Is outdoor) Then
                Return
            End If

            '過電流遮断器の容量
            outdoor.ElectricCurrent.IndoorProtectionDeviceSize = Sheets.GetValue(Of Double)(0, Rows.ProtectionDeviceSize)
            '電線の太さ
            outdoor.ElectricCurrent.IndoorWireSize = Sheets.GetText(0, Rows.WireSize)
        End Sub
    End Class

    ''' <summary>
    ''' Editor for the outdoor-side rows. It mirrors the indoor editor but uses its own row layout
    ''' and fields.
    ''' </summary>
    Public Class OutdoorElectricCurrentEditor
        Inherits AbstractSheets

        Private _equipment As EquipmentEntity

        Private _currentOutdoorNo As Integer
        ''' <summary>
        ''' As with the indoor editor, assigning a value redraws the sheet through SetValue.
        ''' </summary>
        Public Property CurrentOutdoorNo() As Integer
            Get
                Return _currentOutdoorNo
            End Get
            Set(ByVal value As Integer)
                _currentOutdoorNo = value
                SetValue()
            End Set
        End Property


        Public Sub New(ByVal sheets As St.UI.Forms.Control.SettingSheet, _
                       ByVal settings As Settings, _
                       ByVal equipment As EquipmentEntity)
            MyBase.new(sheets, settings)
            _equipment = equipment
        End Sub

#Region "内部変数"
#Region "行インデックス"
        ''' <summary>
        ''' Rows 0 and 1 only display breakdowns; Register writes back rows 2 and 3 only.
        ''' </summary>
        Public Class Rows
            Public Const OvercurrentProtection As Integer = 0           '過電流遮断器の容量
            Public Const MinimumCircuit As Integer = 1                  '最小回路容量
            Public Const ProtectionDeviceSize As Integer = 2            '過電流遮断器の容量（単相）
            Public Const WireSize As Integer = 3                        '電線の太さ
        End Class


#End Region
#End Region


        Public Sub SetValue()

            Try
                Sheets.BeginUpdate()

                Dim max As Integer = Sheets.MaxRows - 1
                For row = 0 To max
                    Sheets.SetValue(0, row, String.Empty)
                Next row

                Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
                If (Nothing Is outdoor) Then
                    Return
                End If

                Dim outdoorDetails As New St.Entity.OutdoorDetails(outdoor, Settings, _equipment)
                '過電流遮断器の容量
                Sheets.SetValue(0, Rows.OvercurrentProtection, outdoorDetails.OvercurrentProtectionBreakdown)

                '最小回路容量
                Sheets.SetValue(0, Rows.MinimumCircuit, outdoorDetails.MinimumCircuitBreakdown)

                '過電流遮断器の容量（単相）
                Dim protectionDeviceSize As Double = If(outdoorDetails.ElectricCurrent.OutdoorProtectionDeviceSize <> 0, outdoorDetails.ElectricCurrent.OutdoorProtectionDeviceSize, outdoorDetails.OvercurrentProtection)
                ' Same zero-means-unset rule as the indoor editor, falling back to the computed
                ' OvercurrentProtection. For example, stored 0 with computed 15 shows 15.
                Sheets.SetValue(0, Rows.ProtectionDeviceSize, protectionDeviceSize)
                '電線の太さ
                Sheets.SetValue(0, Rows.WireSize, outdoorDetails.ElectricCurrent.OutdoorWireSize)
                Sheets.AutofitRowHeight()

            Finally
                Sheets.EndUpdate()
            End Try
        End Sub

        ''' <summary>
        ''' 入力チェック
        ''' </summary>
        Public Sub Validate()
            If Sheets.ActivePosition.Column <> 0 Then
                Return
            End If

            Select Case Sheets.ActivePosition.Row

                Case Rows.ProtectionDeviceSize  '過電流遮断器の容量（単相）
                    ' Unlike the indoor editor, this builds a fresh OutdoorDetails for each check
                    ' instead of reading a limit from the sheet.
                    Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
                    Dim outdoorDetails As New St.Entity.OutdoorDetails(outdoor, Settings, _equipment)
                    Dim protectionSize As Double = Convert.ToDouble(Sheets.ActiveCell.Value)
                    ' Compares with the computed MinimumCircuit rather than the breakdown text in
                    ' row 1. With a minimum of 18, an entry of 16 warns and 0 does not.
                    If 0 < protectionSize AndAlso protectionSize < outdoorDetails.MinimumCircuit Then
                        ' 過電流遮断器の容量が最小回路容量に対し既定外の値です。
                        Sheets.MessageManager.Show(2801, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Stores the single-phase size row and the wire text row into the outdoor fields.
        ''' </summary>
        Public Sub Register()
            Dim outdoor As OutdoorSetting = Settings.OutdoorSettings.GetOutdoorSetting(_currentOutdoorNo)
            If (Nothing Is outdoor) Then
                Return
            End If

            '過電流遮断器の容量（単相）
            outdoor.ElectricCurrent.OutdoorProtectionDeviceSize = Sheets.GetValue(Of Double)(0, Rows.ProtectionDeviceSize)
            '電線の太さ
            outdoor.ElectricCurrent.OutdoorWireSize = Sheets.GetText(0, Rows.WireSize)
        End Sub


    End Class

    ''' <summary>
    ''' PhysicalUnitを利用して、ヘッダー文字列の単位を管理します。
    ''' </summary>
    ''' <remarks>
    ''' 本クラスは以下の記法に従った文字列を取り扱います。
    ''' 文字列(単位)
    ''' </remarks>
    Public Class SheetHeaderHelper

        ''' <summary>
        ''' 必須項目サフィックス
        ''' </summary>
        Private Const RequiredFieldsSuffix As String = "(*)"

        ''' <summary>
        ''' 単位付き文字列を作成します。
        ''' </summary>
        ''' <param name="baseText">単位を除いたテキスト</param>
        ''' <param name="unit">単位定数</param>
        ''' <returns>単位付きテキスト</returns>
        Public Function GetTextWithUnit(ByVal baseText As String, ByVal unit As [Enum]) As String
            ' Uses the "{0} ({1})" layout, so "Current" with a mark "A" becomes "Current (A)".
            Return Me.GetTextWithUnit(baseText, unit, "{0} ({1})")
        End Function

        ''' <summary>
        ''' 単位付き文字列を作成します。
        ''' </summary>
        ''' <param name="baseText">単位を除いたテキスト</param>
        ''' <param name="unit">単位定数</param>
        ''' <param name="format">文字列整形書式</param>
        ''' <returns>単位付きテキスト</returns>
        Public Function GetTextWithUnit(ByVal baseText As String, ByVal unit As [Enum], ByVal format As String) As String

            ' 単位を除去します。
            Dim text As String = baseText
            ' The test only needs both characters somewhere in the text, and only the last bracket
            ' group is cut off. For example, "Size (A) (old)" becomes "Size (A)" before the new
            ' unit is added.
            If baseText.Contains("(") AndAlso baseText.Contains(")") Then
                Dim index As Integer = baseText.LastIndexOf("("c)
                text = baseText.Substring(0, index).TrimEnd()
            End If

            ' 単位付きテキストを作成します。
            Dim mark As String = Me.GetMark(unit)
            ' An empty mark returns the bare text, so no empty "()" is appended.
            If String.IsNullOrEmpty(mark) Then
                Return text
            End If
            ' The format receives the trimmed text as {0} and the mark as {1}.
            Return String.Format(format, text, mark)
        End Function

        ''' <summary>
        ''' 文字列に含まれる全ての括弧を対象の単位で置換します。
        ''' </summary>
        ''' <param name="baseText">置換元テキスト</param>
        ''' <param name="unit">単位定数</param>
        ''' <returns>変換された文字列</returns>
        Public Function ReplaceAllBracket(ByVal baseText As String, ByVal unit As [Enum]) As String
            ' The lazy pattern matches each bracket pair on its own, so "A (x) B (y)" with mark
            ' "V" becomes "A (V) B (V)" instead of one merged match.
            Dim regex As New System.Text.RegularExpressions.Regex("\(.*?\)", System.Text.RegularExpressions.RegexOptions.Compiled)
            ' Unlike GetTextWithUnit, an empty mark here still leaves "()" in every bracket
            ' position.
            Dim unitMark As String = Me.GetMark(unit)
            Return regex.Replace(baseText, String.Format("({0})", unitMark))
        End Function

        ''' <summary>
        ''' 単位文字列を取得します。
        ''' </summary>
        ''' <param name="unit">単位定数</param>
        ''' <returns>単位文字列</returns>
        ''' <remarks>継承してオーバーライド可能としている</remarks>
        Protected Overridable Function GetMark(ByVal unit As [Enum]) As String
            ' Both text builders get their marks through this method, so an override changes every
            ' unit string the class produces.
            Return PhysicalUnitStrings.GetMark(unit)
        End Function

        ''' <summary>
        ''' 必須項目サフィックスを項目名に追加します。
        ''' </summary>
        ''' <param name="baseText">項目名</param>
        ''' <returns>必須項目サフィックスが追加された項目名</returns>
        Public Function AddRequiredFieldsSuffix(ByVal baseText As String) As String
            If (baseText Is Nothing) Then
                Throw New ArgumentNullException("baseText")
            End If

            ' Returns the text unchanged when it already ends with the suffix, so calling this
            ' twice does not add a second marker.
            If (baseText.EndsWith(RequiredFieldsSuffix)) Then
                Return baseText
            End If

            ' Adds a space before the suffix, so "Name" becomes "Name (*)".
            Return baseText & " " & RequiredFieldsSuffix
        End Function

        ''' <summary>
        ''' 項目名から必須項目サフィックスを除去します。
        ''' </summary>
        ''' <param name="baseText">項目名</param>
        ''' <returns>必須項目サフィックスが除去された項目名</returns>
        Public Function RemoveRequiredFieldsSuffix(ByVal baseText As String) As String
            If (baseText Is Nothing) Then
                Throw New ArgumentNullException("baseText")
            End If

            ' Text without the trailing suffix is returned as it is, including text that has "(*)"
            ' only in the middle.
            If (baseText.EndsWith(RequiredFieldsSuffix) = False) Then
                Return baseText
            End If

            ' Cuts at the last suffix and trims the space added before it, so "Name (*)" becomes
            ' "Name".
            Return baseText.Substring(0, baseText.LastIndexOf(RequiredFieldsSuffix)).TrimEnd()
        End Function

    End Class

End Namespace
