' Builds the annotation lines drawn beside an FS unit. Mode "bp" uses a compact layout that
' combines values on one line, and "pp" uses a stacked layout with one value per line. Each line
' is added to a StringAppearanceCollection in black. Which lines appear depends on the
' PipeSizeCheck and PipeLengthCheck output options, and the discharge pipe is included only when
' the inherited CanOutputDischargePipe allows it.
Imports Midarel.St.Util

Namespace Graphics.Strings

    ''' <summary>
    ''' FSユニット部の文字列Generator
    ''' </summary>
    Public Class FSUnitStringsGenerator

        Inherits AbstractStringsGenerator

        Public Sub New(ByVal viewOption As Midarel.Entity.ViewOptionEntity, ByVal outputOption As Midarel.Entity.OutputOptionEntity, specifyOption As Midarel.Entity.SpecifyOptionEntity, unit As Midarel.St.Entity.IUnit, drawUnit As DrawItemEntity)
            MyBase.New(viewOption, outputOption, specifyOption, unit, drawUnit)
        End Sub

        Public Overrides Function Generate(ByVal mode As String) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection
            Select Case mode

                Case "bp"

                    If OutputOption.PipeSizeCheck Then
                        ' The diameter mark is wrapped through "[{0}]" by
                        ' StringUtils.FormatValueOrEmpty and appended once at the end of the
                        ' combined line, while the suffix follows every diameter.
                        Dim Sheet As String = StringUtils.FormatValueOrEmpty("[{0}]", Me.GetDiameterMark)
                        If Me.CanOutputDischargePipe Then
                            result.Add(String.Format("Φ{0}{3}/Φ{1}{3}/Φ{2}{3}{4}", Me.GetPipeDisplayString(DrawItem.GasPipe), Me.GetPipeDisplayString(DrawItem.DischargePipe), Me.GetPipeDisplayString(DrawItem.LiquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                        Else
                            result.Add(String.Format("Φ{0}{2}/Φ{1}{2}{3}", Me.GetPipeDisplayString(DrawItem.GasPipe), Me.GetPipeDisplayString(DrawItem.LiquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                        End If
                    End If


                    If OutputOption.PipeLengthCheck Then
                        Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                        ' Every "f0" in the template is replaced, so DecimalDigit 1 turns it into
                        ' "{0:f1}/{1:f1}[{2}]"; actual 12.34 and equivalent 15 then read
                        ' "12.3/15.0[M]", with M standing for the length mark.
                        Dim lengthTemplate As String = "{0:f0}/{1:f0}[{2}]".Replace("f0", formatLength)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.ActualPipeLength, Me.DrawItem.EquivalentPipeLength, Me.GetLengthMark), Color.Black)
                    End If

                Case "pp"

                    ' Stacked layout: one line per pipe in gas, discharge, liquid order, each
                    ' followed by its own suffix and then the diameter mark.
                    If OutputOption.PipeSizeCheck Then
                        result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.GasPipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                        If Me.CanOutputDischargePipe Then
                            result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.DischargePipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                        End If
                        result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.LiquidPipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                    End If

                    If OutputOption.PipeLengthCheck Then
                        Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                        ' Same digit substitution as in "bp"; actual and equivalent lengths get
                        ' separate lines, each followed directly by the length mark.
                        Dim lengthTemplate As String = "{0:f0}{1}".Replace("f0", formatLength)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.ActualPipeLength, Me.GetLengthMark()), Color.Black)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.EquivalentPipeLength, Me.GetLengthMark()), Color.Black)
                    End If

                Case Else

                    ' Any mode other than "bp" or "pp" is rejected.
                    Throw New ArgumentException(String.Format("{0} は認識されない変換モードです", mode))

            End Select

            Return result

        End Function

    End Class
End Namespace
