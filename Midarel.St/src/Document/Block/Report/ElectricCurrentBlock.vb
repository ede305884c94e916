' Fills one cell per layout cell in the electrical section of a sheet, choosing each cell's text
' from its ID. IDs that start with "ElectricCurrent" are read from the ElectricCurrent part of the
' OutdoorDetails given to the constructor. For the two protection-device sizes, a zero value falls
' back to the outdoor-level figure. IDs that need unit marks go through GetTextWithUnit. All other
' IDs are read by reflection from the OutdoorDetails itself.
Imports Midarel.Entity

Namespace Document.Block.Report
    ''' <summary>
    ''' 室内機器情報シートの電気関連情報を入力するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ElectricCurrentBlock
        Inherits AbstractBlock

        ''' <summary>
        ''' ブロック名を取得します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property BlockName As String
            Get
                ' The same text is the ID prefix tested in CreateCellItem and removed in
                ' CreateElectricCurrentText.
                Return "ElectricCurrent"
            End Get
        End Property

        ''' <summary>
        ''' 設定を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _settings As Settings

        ''' <summary>
        ''' 機器情報を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _equipment As EquipmentEntity

        ''' <summary>
        ''' 室内ユニットの容量など仕様情報を取得または設定します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _unitSetting As Entity.OutdoorDetails

        Public Sub New(ByVal baseBlock As ILayoutBuilder, ByVal layouts As Entity.SheetLayoutCollection, ByVal offsetDirectory As OffsetDictionary, _
                ByVal settings As Settings, ByVal equipment As EquipmentEntity, ByVal unitSetting As Entity.OutdoorDetails)
            MyBase.New(baseBlock, layouts, offsetDirectory)
            ' settings is dereferenced here, so the constructor fails on Nothing before any field
            ' is stored.
            Me.ViewSetting = settings.OptionSetting.View
            Me._settings = settings
            Me._equipment = equipment

            '室内ユニットの容量など仕様情報を設定します。
            Me._unitSetting = unitSetting

        End Sub

        ''' <summary>
        ''' Always returns exactly one cloned cell. The prefix test comes first, so an
        ''' ElectricCurrent ID never reaches NeedUnitMarks or the plain reflection lookup.
        ''' </summary>
        Protected Overrides Function CreateCellItem(ByVal source As Entity.CellFormatEntity) As IEnumerable(Of Entity.CellFormatEntity)
            Dim item As Entity.CellFormatEntity = source.Clone

            'ボックス上部の電圧／位相／周波数は室外機器情報から引き継ぐ。
            If source.ID.StartsWith("ElectricCurrent") Then
                item.Text.Value = Me.CreateElectricCurrentText(source.ID)
            ElseIf Me.NeedUnitMarks(source.ID) Then
                item.Text.Value = Me.GetTextWithUnit(source.ID, source.Text.Value)
            Else
                '項目をソースとするプロパティから値を取得し、文字列に直す。
                item.Text.Value = VALRIVIA.Framework.Util.ReflectionUtils.GetPropertyValue(source.ID, _unitSetting).ToString
            End If
            Return New Entity.CellFormatEntity() {item}
        End Function

        ''' <summary>
        ''' 電気仕様情報を出力するセルのテキストを作成します。
        ''' </summary>
        ''' <param name="sourceID">セルの識別文字列</param>
        ''' <returns>テキスト</returns>
        ''' <remarks></remarks>
        Private Function CreateElectricCurrentText(ByVal sourceID As String) As String
            'IDから接頭辞を除く
            Dim propertyname As String = sourceID.Substring("ElectricCurrent".Length)

            ' The ID with its prefix removed picks the case. For example,
            ' "ElectricCurrentOutdoorProtectionDeviceSize" becomes "OutdoorProtectionDeviceSize".
            Select Case propertyname
                '値が取得できる場合、それを接続室外の過電流ブレーカー容量より優先的につかいます。
                Case "OutdoorProtectionDeviceSize"
                    Dim value As Double = _unitSetting.ElectricCurrent.OutdoorProtectionDeviceSize
                    ' A zero value counts as not set. If it is 0 and OvercurrentProtection is 20,
                    ' the cell shows "20"; if it is 16, the cell shows "16".
                    Dim protect As Double = If(value <> 0, value, _unitSetting.OvercurrentProtection)
                    Return protect.ToString

                Case "IndoorProtectionDeviceSize"
                    Dim value As Double = _unitSetting.ElectricCurrent.IndoorProtectionDeviceSize
                    ' Same zero fallback as above, but it falls back to
                    ' ConnectedOvercurrentProtection.
                    Dim protect As Double = If(value <> 0, value, _unitSetting.ConnectedOvercurrentProtection)
                    Return protect.ToString

                ' Any other remaining name must be a property of the ElectricCurrent object, not
                ' of the OutdoorDetails.
                Case Else
                    '項目をソースとするプロパティから値を取得し、文字列に直す。
                    Return VALRIVIA.Framework.Util.ReflectionUtils.GetPropertyValue(propertyname, _unitSetting.ElectricCurrent).ToString

            End Select

        End Function

    End Class
End Namespace
