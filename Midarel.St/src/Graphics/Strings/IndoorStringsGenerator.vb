' Produces the text shown next to an indoor unit. Generate routes the mode to one of three private
' builders: "bi" and "pi" share the information lines, "bp" gives blueprint pipe lines and "pp"
' gives piping-diagram pipe lines. Each builder starts a fresh StringAppearanceCollection and adds
' lines only for the output options that are switched on, so the result can be empty. Unlike the
' FS unit and joint generators, no discharge pipe line is produced here.
Namespace Graphics.Strings


    ''' <summary>
    ''' 室内機情報文字列Generator
    ''' </summary>
    Public Class IndoorStringsGenerator

        Inherits AbstractStringsGenerator

        Public Sub New(ByVal viewOption As Midarel.Entity.ViewOptionEntity, ByVal outputOption As Midarel.Entity.OutputOptionEntity, specifyOption As Midarel.Entity.SpecifyOptionEntity, unit As Midarel.St.Entity.IUnit, drawItem As DrawItemEntity)
            MyBase.New(viewOption, outputOption, specifyOption, unit, drawItem)
        End Sub

        Public Overrides Function Generate(ByVal mode As String) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Select Case mode
                Case "bi", "pi"
                    Return GetInformationStringAppearance()
                Case "bp"
                    Return GetBlueprintPipeStringAppearance()
                Case "pp"
                    Return GetPipingPipeStringAppearance()
                Case Else
                    Throw New ArgumentException(String.Format("{0} は認識されない変換モードです", mode))
            End Select

        End Function

        Private Function GetInformationStringAppearance() As System.Collections.Generic.IEnumerable(Of StringAppearance)

            ' The details come from DrawItem.DrawUnit cast to IndoorDetails, so a draw item
            ' holding another type makes the cast fail. Lines are appended in the fixed order
            ' name, model, capacity name, horsepower, cooling, heating, floor, room.
            Dim result As New StringAppearanceCollection

            'ViewModel取り出し
            Dim da As Midarel.St.Entity.IndoorDetails = CType(DrawItem.DrawUnit, Midarel.St.Entity.IndoorDetails)

            '名称
            If OutputOption.IndoorNameCheck Then
                result.Add(da.Name, Color.Black)
            End If

            '型式
            If OutputOption.IndoorTypeCheck Then
                result.Add(da.ModelShortName, Color.Black)
            End If

            '機種
            If OutputOption.IndoorModelCheck Then
                result.Add(da.CapacityName, Color.Black)
            End If

            '馬力
            If OutputOption.IndoorPowerCheck Then
                ' Horsepower, power mark and the equivalent-unit text from OptionStrings are
                ' joined with no separator.
                result.Add(da.HorsePower & GetPowerMark() & OptionStrings.EquivalentUnit, Color.Black)
            End If

            '冷房能力
            If OutputOption.IndoorCoolingCapacityCheck Then
                ' Cooling capacity is drawn in blue and heating in red. Heating also needs
                ' IsOutputHeating on the details, so a cooling-only unit shows no red line even
                ' when the option is on.
                result.Add(da.CoolingCapacitySize, Color.Blue)
            End If

            '暖房能力
            If OutputOption.IndoorHeatingCapacityCheck AndAlso da.IsOutputHeating() Then
                result.Add(da.HeatingCapacitySize, Color.Red)
            End If

            '階
            If OutputOption.IndoorFloorCheck Then
                result.Add(da.Floor, Color.Black)
            End If

            '部屋
            If OutputOption.IndoorTenantCheck Then
                result.Add(da.Room, Color.Black)
            End If
            Return result

        End Function

        Private Function GetBlueprintPipeStringAppearance() As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection

            If OutputOption.PipeSizeCheck Then
                result.Add(String.Format("Φ{0}{1}{2}", GetPipeDisplayString(DrawItem.GasPipe), GetDiameterSuffix(), GetDiameterMark()), Color.Black)
                result.Add(String.Format("Φ{0}{1}{2}", GetPipeDisplayString(DrawItem.LiquidPipe), GetDiameterSuffix(), GetDiameterMark()), Color.Black)
            End If
            If OutputOption.PipeLengthCheck Then
                Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                ' Digit substitution gives "{0:f2}{2}/{1:f2}{2}" for DecimalDigit 2, so actual 8.5
                ' and equivalent 10 read "8.50M/10.00M" on one line, with M standing for the
                ' length mark.
                Dim lengthTemplate As String = "{0:f0}{2}/{1:f0}{2}".Replace("f0", formatLength)
                result.Add(String.Format(lengthTemplate, DrawItem.ActualPipeLength, DrawItem.EquivalentPipeLength, GetLengthMark()), Color.Black)
            End If


            Return result

        End Function

        Private Function GetPipingPipeStringAppearance() As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection

            If OutputOption.PipeSizeCheck Then
                result.Add(String.Format("Φ{0}{1}{2}", Me.GetPipeDisplayString(Me.DrawItem.GasPipe), Me.GetDiameterSuffix, Me.GetDiameterMark), Color.Black)
                result.Add(String.Format("Φ{0}{1}{2}", Me.GetPipeDisplayString(Me.DrawItem.LiquidPipe), Me.GetDiameterSuffix, Me.GetDiameterMark), Color.Black)
            End If

            If OutputOption.PipeLengthCheck Then
                Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                ' The template puts the length in slot 1 and the mark in slot 0, matching the
                ' argument order below; with DecimalDigit 0, an actual length of 7.6 prints "8"
                ' followed by the mark.
                Dim lengthTemplate As String = "{1:f0}{0}".Replace("f0", formatLength)
                result.Add(String.Format(lengthTemplate, Me.GetLengthMark, Me.DrawItem.ActualPipeLength), Color.Black)
                result.Add(String.Format(lengthTemplate, Me.GetLengthMark, Me.DrawItem.EquivalentPipeLength), Color.Black)
            End If

            Return result

        End Function

    End Class
End Namespace
