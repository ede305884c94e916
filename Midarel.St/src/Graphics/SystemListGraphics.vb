' Draws the system list table for the list graphics base class. DrawList fills a column collection
' in steps: headers, one data cell per system for each body design, X and Y positions, merged
' headers, header text with pipe sizes and units, header merging, and a final offset. It then
' draws the designs and their borders. Row data comes from TotalController.GetSystemList, and the
' table is laid out as a single page.
Imports System.Drawing

Namespace Graphics

    Public Class SystemListGraphics
        Inherits AbstractListGraphics

#Region " Constructors "

        Public Sub New(ByVal designDraw As UI.Forms.Control.Design.DesignDraw, ByVal settings As Midarel.Entity.Settings, _
                                  ByVal equipment As Midarel.Entity.EquipmentEntity)
            MyBase.New(designDraw, settings, equipment)

            'デフォルトは"pdf"
            Me.ExportType = St.ExportType.Pdf
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' The header, body and merged-header design IDs are handed to the base class through these
        ''' overrides and name the design set for each part of the table.
        ''' </summary>
        Protected Overrides ReadOnly Property HeaderDesignID() As String
            Get
                Return "SystemListHeader"
            End Get
        End Property

        Protected Overrides ReadOnly Property BodyDesignID() As String
            Get
                Return "SystemListBody"
            End Get
        End Property

        Protected Overrides ReadOnly Property MergeHeaderDesignID() As String
            Get
                Return "SystemListMergeHeader"
            End Get
        End Property

        ''' <summary>
        ''' Which columns are shown is taken from the output options for the system list.
        ''' </summary>
        Protected Overrides ReadOnly Property VisibilityCollection() As Midarel.Entity.ColumnVisibilityCollection
            Get
                Return Settings.OptionSetting.Output.SystemColumnVisibilities
            End Get
        End Property

        Protected Overrides ReadOnly Property PageCount() As Int32
            Get
                Return 1
            End Get
        End Property

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' 変数一覧リストを描画します。
        ''' </summary>
        Protected Overrides Sub DrawList(ByVal g As System.Drawing.Graphics)
            ' SetHeaderText runs after AddMergableHeader, so it sees the headers that step adds.
            ' SetPageOffset runs after every position step, so its offset lands on the final
            ' coordinates.
            Dim columns As New TableColumnDesignCollection()

            CreateHeader(columns)
            CreateData(columns)
            SetPositionX(columns, g)
            SetPositionY(columns)
            AddMergableHeader(columns)
            SetHeaderText(columns)
            MergeColumnHeader(columns, g)
            SetPageOffset(columns)

            DrawDesign(columns.ToDesigns())
            DrawBorder(columns.ToDesigns())
        End Sub

        ''' <summary>
        ''' A header beginning with Φ is read as a pipe size in the invariant culture and rewritten
        ''' through GetPipeDisplayString, so "Φ12.7" is parsed as 12.7 and shown in the display
        ''' form; Double.Parse throws if the rest is not a number. The pipe length and refrigerant
        ''' headers get the length unit and gravity unit added through SheetHeaderHelper.
        ''' </summary>
        Private Sub SetHeaderText(ByVal columns As TableColumnDesignCollection)
            For Each column As TableColumnDesign In columns
                For Each item As Entity.DesignEntity In column.Headers
                    If Not String.IsNullOrEmpty(item.Text) AndAlso item.Text.StartsWith("Φ") Then
                        'Φの数値を取得
                        Dim pipe As Double = Double.Parse(item.Text.Replace("Φ", String.Empty), _
                                                          Globalization.CultureInfo.InvariantCulture)
                        'ヘッダーの表記を設定
                        item.Text = String.Format("Φ{0}", GetPipeDisplayString(pipe))
                    ElseIf item.Name = "!PipeLengthHeader" Then
                        item.Text = (New Sheets.SheetHeaderHelper()).GetTextWithUnit(item.Text, _
                                                    Me.Settings.OptionSetting.View.LengthUnit)
                    ElseIf item.Name = "!RefrigerantHeader" Then
                        item.Text = (New Sheets.SheetHeaderHelper()).GetTextWithUnit(item.Text, _
                                                        Me.Settings.OptionSetting.View.GravityUnit)
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' データを作成します。
        ''' </summary>
        Private Sub CreateData(ByVal columns As TableColumnDesignCollection)
            ' Each body design whose Layer matches an existing column is cloned once per system
            ' and appended to that column; body designs with no matching column are skipped. With
            ' three systems a "!No" column gets cells 1, 2 and 3, and other names are filled
            ' through GetText.
            Dim listController As New Controller.TotalController(Settings, Equipment)
            Dim systems As Entity.SystemListCollection = listController.GetSystemList()

            For Each data As Entity.DesignEntity In GetBodyDesigns()
                Dim layer As Int32 = data.Layer

                If columns.Exists(layer) Then
                    Dim column As TableColumnDesign = columns.GetEntity(layer)

                    For i As Int32 = 0 To systems.Count - 1
                        Dim item As Entity.DesignEntity = data.Clone()

                        Select Case data.Name
                            Case "!No"
                                item.Text = (i + 1).ToString()
                            Case Else
                                item.Text = GetText(data.Name, systems.Item(i))
                        End Select

                        column.Datas.Add(item)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Named fields are read straight from the entity, with "!Diversity" reading the connected
        ''' rate. Any other name is tried as a pipe size, e.g. "15.88". The gas breakdown includes
        ''' discharge when ContainsFlex returns True, and suction only otherwise. A pipe size
        ''' missing from the system uses the breakdown of an empty pipe entity, so the cell keeps
        ''' the same form, and a name that is not a number gives an empty string.
        ''' </summary>
        Private Function GetText(ByVal textType As String, ByVal listEntity As Entity.SystemListEntity) As String
            Dim text As String

            Select Case textType
                Case "!RefrigerantCycleName"    '冷媒系統
                    text = listEntity.RefrigerantCycleName
                Case "!CapacityName"            '能力
                    text = listEntity.CapacityName
                Case "!HorsePower"              'HP
                    text = listEntity.HorsePower.ToString()
                Case "!OutdoorQuantity"         '外機台数
                    text = listEntity.OutdoorQuantity.ToString()
                Case "!IndoorQuantity"          '内機台数
                    text = listEntity.IndoorQuantity.ToString()
                Case "!Diversity"               '接続率
                    text = listEntity.ConnectedRateParcent.ToString()
                Case "!AdditionalRefrigerant"   '追加冷媒量
                    text = listEntity.AdditionalRefrigerant.ToString()
                Case Else
                    Dim pipe As Double = 0
                    If Double.TryParse(textType, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, pipe) Then
                        'パイプ呼び径（ガス）
                        Dim type As GasSideBreakdown = If(Settings.OutdoorSettings.ContainsFlex() = True, _
                                                          GasSideBreakdown.DischargeAndSuction, _
                                                          GasSideBreakdown.SuctionOnly)
                        If listEntity.Pipes.Exists(pipe) Then
                            text = listEntity.Pipes.Item(pipe).Breakdown(type)
                        Else
                            text = Entity.TotalPipeEntity.Empty().Breakdown(type)
                        End If
                    Else
                        text = String.Empty
                    End If
            End Select

            Return text
        End Function

        ''' <summary>
        ''' 作成された線図に１ボックスのオフセットを加算します。
        ''' </summary>
        Private Sub SetPageOffset(ByVal columns As TableColumnDesignCollection)
            Dim pageSize As Size = GetPageSize()

            For Each column As Entity.DesignEntity In columns.ToDesigns()
                ' Every design is moved 26 to the right and 40 down.
                column.Left += 26
                column.Right += 26
                column.Top += 40
                column.Bottom += 40
            Next
        End Sub

#End Region

    End Class

End Namespace
