' Generates the text drawn for an outdoor unit and for each pipe section leaving it. Generate
' casts the unit to OutdoorDetails and maps a mode code to one of four outputs: the unit's
' capacity summary, a section's pipe figures in blueprint form, the balance pipe diameter, or a
' labelled piping-diagram form of a section. The section builders receive the diameters and
' lengths as arguments, so the same code serves the main pipe, the La to Ld branches and the LA
' and LB sections. Each builder returns a new collection, and which lines appear depends on the
' output options.
Imports Midarel.St.Util

Namespace Graphics.Strings

    ''' <summary>
    ''' 室外機部の文字列Generator
    ''' </summary>
    Public Class OutdoorStringsGenerator

        Inherits AbstractStringsGenerator


        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="viewOption">出力対象の情報</param>
        ''' <param name="outputOption">出力チェック</param>
        Public Sub New(ByVal viewOption As Midarel.Entity.ViewOptionEntity, ByVal outputOption As Midarel.Entity.OutputOptionEntity, specifyOption As Midarel.Entity.SpecifyOptionEntity, unit As Midarel.St.Entity.IUnit, drawItem As DrawItemEntity)
            MyBase.New(viewOption, outputOption, specifyOption, unit, drawItem)
        End Sub

        Public Overrides Function Generate(ByVal mode As String) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection
            ' Me.Unit is cast before the mode is examined, so every mode, including "og", needs
            ' the unit to be OutdoorDetails; the cast is repeated inside
            ' GetOutdoorGraphicsStringAppearance.
            Dim da As Midarel.St.Entity.OutdoorDetails = CType(Me.Unit, Midarel.St.Entity.OutdoorDetails)

            Select Case mode
                Case "og"
                    Return GetOutdoorGraphicsStringAppearance()

                ' Blueprint modes pass a section's gas, discharge and liquid diameters together
                ' with its actual and equivalent lengths. "L1" uses the main pipe values held
                ' directly on the details, and the other modes read Actual and Equivalent from the
                ' section objects.
                Case "L1"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.MainGasPipe, da.MainDischargePipe, da.MainLiquidPipe, da.ActualPipeLength, da.EquivalentPipeLength)
                Case "La"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.OutdoorLaGasPipe, da.OutdoorLaDischargePipe, da.OutdoorLaLiquidPipe, da.OutdoorLa.Actual, da.OutdoorLa.Equivalent)
                Case "Lb"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.OutdoorLbGasPipe, da.OutdoorLbDischargePipe, da.OutdoorLbLiquidPipe, da.OutdoorLb.Actual, da.OutdoorLb.Equivalent)
                Case "Lc"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.OutdoorLcGasPipe, da.OutdoorLcDischargePipe, da.OutdoorLcLiquidPipe, da.OutdoorLc.Actual, da.OutdoorLc.Equivalent)
                Case "Ld"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.OutdoorLdGasPipe, da.OutdoorLdDischargePipe, da.OutdoorLdLiquidPipe, da.OutdoorLd.Actual, da.OutdoorLd.Equivalent)
                ' "LA" and "La" are separate cases, which depends on Select Case comparing strings
                ' case-sensitively, as under the default Option Compare Binary.
                Case "LA"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.TShapeLAGasPipe, da.TShapeLADischargePipe, da.TShapeLALiquidPipe, da.TShapeLA.Actual, da.TShapeLA.Equivalent)
                Case "LB"
                    Return GetBlueprintPipeStringAppearance(da.UnitType, da.TShapeLBGasPipe, da.TShapeLBDischargePipe, da.TShapeLBLiquidPipe, da.TShapeLB.Actual, da.TShapeLB.Equivalent)
                Case "B"
                    ' Only the balance pipe case falls through to the shared result. It gives one
                    ' diameter with no suffix or mark, or an empty collection when PipeSizeCheck
                    ' is off.
                    If OutputOption.PipeSizeCheck Then
                        result.Add(String.Format("Φ{0}", Me.GetPipeDisplayString(da.BalancePipe)), Color.Black)
                    End If

                Case "PL1"
                    ' "PL1" stacks each diameter and length on its own line, while the other "P"
                    ' modes use the combined-line builder. Each of these modes passes the section
                    ' name without its "P" prefix as the label.
                    Return GetMainPipeStringAppearance(da.UnitType, "L1", da.MainGasPipe, da.MainDischargePipe, da.MainLiquidPipe, da.ActualPipeLength, da.EquivalentPipeLength)
                Case "PLa"
                    Return GetPipingPipeStringAppearance(da.UnitType, "La", da.OutdoorLaGasPipe, da.OutdoorLaDischargePipe, da.OutdoorLaLiquidPipe, da.OutdoorLa.Actual, da.OutdoorLa.Equivalent)
                Case "PLb"
                    Return GetPipingPipeStringAppearance(da.UnitType, "Lb", da.OutdoorLbGasPipe, da.OutdoorLbDischargePipe, da.OutdoorLbLiquidPipe, da.OutdoorLb.Actual, da.OutdoorLb.Equivalent)
                Case "PLc"
                    Return GetPipingPipeStringAppearance(da.UnitType, "Lc", da.OutdoorLcGasPipe, da.OutdoorLcDischargePipe, da.OutdoorLcLiquidPipe, da.OutdoorLc.Actual, da.OutdoorLc.Equivalent)
                Case "PLd"
                    Return GetPipingPipeStringAppearance(da.UnitType, "Ld", da.OutdoorLdGasPipe, da.OutdoorLdDischargePipe, da.OutdoorLdLiquidPipe, da.OutdoorLd.Actual, da.OutdoorLd.Equivalent)
                Case "PLA"
                    Return GetPipingPipeStringAppearance(da.UnitType, "LA", da.TShapeLAGasPipe, da.TShapeLADischargePipe, da.TShapeLALiquidPipe, da.TShapeLA.Actual, da.TShapeLA.Equivalent)
                Case "PLB"
                    Return GetPipingPipeStringAppearance(da.UnitType, "LB", da.TShapeLBGasPipe, da.TShapeLBDischargePipe, da.TShapeLBLiquidPipe, da.TShapeLB.Actual, da.TShapeLB.Equivalent)
                Case Else
                    Throw New ArgumentException(String.Format("{0} は認識されない変換モードです", mode))
            End Select

            Return result

        End Function

        Private Function GetOutdoorGraphicsStringAppearance() As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection
            Dim da As Midarel.St.Entity.OutdoorDetails = CType(Me.Unit, Midarel.St.Entity.OutdoorDetails)

            ' The model line is written only when OutdoorModelCheck is on; OutdoorPowerCheck then
            ' appends the horsepower and power mark in parentheses, so the power option alone adds
            ' nothing.
            If OutputOption.OutdoorModelCheck Then

                ' 機種を記載する
                Dim cn As String = da.CapacityName
                If OutputOption.OutdoorPowerCheck Then
                    ' 機種(馬力)を記載する
                    cn = String.Format("{0}({1}{2})", cn, da.HorsePower, Me.GetPowerMark)
                End If
                result.Add(cn, Color.Black)
            End If

            '純正室外
            result.Add(String.Format("{0:f2}/{1:f2}[{2}]", da.CoolingCapacity, da.ReviseCoolingCapacity, Me.GetCapacityMark), Color.Blue)
            ' The cooling line just before this is always written, but the heating line also needs
            ' IsOutputHeating. Both show capacity then revised capacity to two decimals, so 28 and
            ' 25.2 read "28.00/25.20[M]", with M standing for the capacity mark.
            If da.IsOutputHeating Then
                result.Add(String.Format("{0:f2}/{1:f2}[{2}]", da.HeatingCapacity, da.ReviseHeatingCapacity, Me.GetCapacityMark), Color.Red)
            End If

            '純正室内
            If OutputOption.IndoorCoolingCapacityCheck Then
                ' The connected indoor totals list total, revised, divided in parentheses and
                ' required capacity, with the mark in slot 0 printed last: 30, 27, 13.5 and 25
                ' give "30.00/27.00 (13.50)/25.00[M]".
                result.Add(String.Format("{1:f2}/{2:f2} ({3:f2})/{4:f2}[{0}]",
                                    Me.GetCapacityMark, da.ConnectedTotalCoolingCapacity, da.ConnectedTotalReviseCoolingCapacity,
                                    da.ConnectedTotalDivideCoolingCapacity, da.ConnectedTotalRequiredCoolingCapacity), Color.Blue)
            End If

            ' The heating total follows the same layout in red and, like the unit's own heating
            ' line, is skipped when IsOutputHeating is false.
            If OutputOption.IndoorHeatingCapacityCheck AndAlso da.IsOutputHeating Then
                result.Add(String.Format("{1:f2}/{2:f2} ({3:f2})/{4:f2}[{0}]",
                                    Me.GetCapacityMark, da.ConnectedTotalHeatingCapacity, da.ConnectedTotalReviseHeatingCapacity,
                                    da.ConnectedTotalDivideHeatingCapacity, da.ConnectedTotalRequiredHeatingCapacity), Color.Red)
            End If
            '名称
            If OutputOption.OutdoorNameCheck Then
                ' The name line comes last, after all capacity lines.
                result.Add(da.Name, Color.Black)
            End If

            Return result

        End Function

        Private Function GetBlueprintPipeStringAppearance(ByVal unitType As Midarel.UnitTypes, ByVal gasPipe As Double, ByVal dischargePipe As Double, ByVal liquidPipe As Double, ByVal actualLength As Double, ByVal equivalentLength As Double) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim Result As New StringAppearanceCollection
            ' 口径
            If OutputOption.PipeSizeCheck Then

                ' The bracketed diameter mark goes once at the end of the combined line, after the
                ' suffix repeated on each diameter.
                Dim Sheet As String = StringUtils.FormatValueOrEmpty("[{0}]", Me.GetDiameterMark)
                If Me.CanOutputDischargePipe Then
                    Result.Add(String.Format("Φ{0}{3}/Φ{1}{3}/Φ{2}{3}{4}", Me.GetPipeDisplayString(gasPipe), Me.GetPipeDisplayString(dischargePipe), Me.GetPipeDisplayString(liquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                Else
                    Result.Add(String.Format("Φ{0}{2}/Φ{1}{2}{3}", Me.GetPipeDisplayString(gasPipe), Me.GetPipeDisplayString(liquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                End If

            End If

            '管長
            If OutputOption.PipeLengthCheck Then
                ' Lengths use the default numeric conversion rather than ViewOption.DecimalDigit,
                ' so 12.5 and 15 print "12.5/15[M]".
                Result.Add(String.Format("{0}/{1}[{2}]", actualLength, equivalentLength, Me.GetLengthMark), Color.Black)
            End If

            Return Result

        End Function

        Private Function GetPipingPipeStringAppearance(ByVal unitType As Midarel.UnitTypes, ByVal pipeName As String, ByVal gasPipe As Double, ByVal dischargePipe As Double, ByVal liquidPipe As Double, ByVal actualLength As Double, ByVal equivalentLength As Double) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim Result As New StringAppearanceCollection
            ' The section label is always the first line, even when both pipe options are off.
            Result.Add(pipeName, Color.Black)
            '口径
            If OutputOption.PipeSizeCheck Then
                ' With the discharge pipe shown, the combined line carries only the suffixes and
                ' no diameter mark; the two-pipe form appends the bracketed mark.
                If Me.CanOutputDischargePipe Then
                    Result.Add(String.Format("Φ{0}{3}/Φ{1}{3}/Φ{2}{3}", Me.GetPipeDisplayString(gasPipe), Me.GetPipeDisplayString(dischargePipe), Me.GetPipeDisplayString(liquidPipe), Me.GetDiameterSuffix), Color.Black)
                Else
                    Dim Sheet As String = StringUtils.FormatValueOrEmpty("[{0}]", Me.GetDiameterMark)
                    Result.Add(String.Format("Φ{0}{2}/Φ{1}{2}{3}", Me.GetPipeDisplayString(gasPipe), Me.GetPipeDisplayString(liquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                End If
            End If

            '管長
            If OutputOption.PipeLengthCheck Then
                ' Lengths are written as in the blueprint form, with default conversion and the
                ' mark in brackets.
                Result.Add(String.Format("{0}/{1}[{2}]", actualLength, equivalentLength, Me.GetLengthMark()), Color.Black)
            End If

            Return Result

        End Function

        Private Function GetMainPipeStringAppearance(ByVal unitType As Midarel.UnitTypes, ByVal pipeName As String, ByVal gasPipe As Double, ByVal dischargePipe As Double, ByVal liquidPipe As Double, ByVal actualLength As Double, ByVal equivalentLength As Double) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim Result As New StringAppearanceCollection
            'Ｌ名
            Result.Add(pipeName, Color.Black)
            '口径
            If OutputOption.PipeSizeCheck Then
                ' One line per pipe in gas, discharge, liquid order, each followed by its own
                ' suffix and then the diameter mark.
                Result.Add(String.Format("Φ{0}{1}{2}", Me.GetPipeDisplayString(gasPipe), Me.GetDiameterSuffix, Me.GetDiameterMark), Color.Black)
                If Me.CanOutputDischargePipe Then
                    Result.Add(String.Format("Φ{0}{1}{2}", Me.GetPipeDisplayString(dischargePipe), Me.GetDiameterSuffix, Me.GetDiameterMark), Color.Black)
                End If
                Result.Add(String.Format("Φ{0}{1}{2}", Me.GetPipeDisplayString(liquidPipe), Me.GetDiameterSuffix, Me.GetDiameterMark), Color.Black)
            End If

            If OutputOption.PipeLengthCheck Then
                Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                ' The mark occupies slot 0 and the length slot 1; with DecimalDigit 1, an
                ' equivalent length of 42 prints "42.0" followed by the mark.
                Dim lengthTemplate As String = "{1:f0}{0}".Replace("f0", formatLength)
                Result.Add(String.Format(lengthTemplate, Me.GetLengthMark, actualLength), Color.Black)
                Result.Add(String.Format(lengthTemplate, Me.GetLengthMark, equivalentLength), Color.Black)
            End If

            Return Result

        End Function

    End Class
End Namespace
