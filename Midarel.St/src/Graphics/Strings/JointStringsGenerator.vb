' Builds the annotation lines for a pipe joint using the same two layouts as the FS unit
' generator: mode "bp" packs diameters and lengths into combined lines, and mode "pp" stacks one
' value per line. All lines are black and are gated by PipeSizeCheck and PipeLengthCheck. The
' discharge pipe is shown only when CanOutputDischargePipe is true. The constructor takes the
' whole Settings object and unpacks the view, output and specify options for the base class.
Imports Midarel.St.Util

Namespace Graphics.Strings

    ''' <summary>
    ''' ジョイント部の文字列Generator
    ''' </summary>
    Public Class JointStringsGenerator


        Inherits AbstractStringsGenerator

        ''' <summary>
        ''' Keeps the Settings passed in; Generate reads options only through the inherited
        ''' properties.
        ''' </summary>
        Private _settings As Midarel.Entity.Settings


        Public Sub New(ByVal settings As Midarel.Entity.Settings, unit As Midarel.St.Entity.IUnit, drawUnit As DrawItemEntity)
            ' settings is dereferenced to build the base-class arguments, so a Nothing value fails
            ' here.
            MyBase.New(settings.OptionSetting.View, settings.OptionSetting.Output, settings.OptionSetting.Specify, unit, drawUnit)
            Me._settings = settings
        End Sub

        Public Overrides Function Generate(ByVal mode As String) As System.Collections.Generic.IEnumerable(Of StringAppearance)

            Dim result As New StringAppearanceCollection
            Select Case mode

                Case "bp"

                    If OutputOption.PipeSizeCheck Then
                        ' Sheet is the diameter mark formatted through "[{0}]". It appears once at
                        ' the end of the combined line, after the suffix that follows each
                        ' diameter.
                        Dim Sheet As String = StringUtils.FormatValueOrEmpty("[{0}]", Me.GetDiameterMark)
                        If Me.CanOutputDischargePipe Then
                            result.Add(String.Format("Φ{0}{3}/Φ{1}{3}/Φ{2}{3}{4}", Me.GetPipeDisplayString(DrawItem.GasPipe), Me.GetPipeDisplayString(DrawItem.DischargePipe), Me.GetPipeDisplayString(DrawItem.LiquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                        Else
                            result.Add(String.Format("Φ{0}{2}/Φ{1}{2}{3}", Me.GetPipeDisplayString(DrawItem.GasPipe), Me.GetPipeDisplayString(DrawItem.LiquidPipe), Me.GetDiameterSuffix, Sheet), Color.Black)
                        End If
                    End If


                    If OutputOption.PipeLengthCheck Then
                        Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                        ' With DecimalDigit 1, every "f0" becomes "f1", so actual 20 and
                        ' equivalent 24.7 print "20.0/24.7[M]", with M standing for the length
                        ' mark.
                        Dim lengthTemplate As String = "{0:f0}/{1:f0}[{2}]".Replace("f0", formatLength)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.ActualPipeLength, Me.DrawItem.EquivalentPipeLength, Me.GetLengthMark), Color.Black)
                    End If

                Case "pp"

                    If OutputOption.PipeSizeCheck Then
                        result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.GasPipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                        If Me.CanOutputDischargePipe Then
                            result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.DischargePipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                        End If

                        result.Add("Φ" & Me.GetPipeDisplayString(DrawItem.LiquidPipe) & Me.GetDiameterSuffix() & Me.GetDiameterMark(), Color.Black)
                    End If

                    If OutputOption.PipeLengthCheck Then
                        Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
                        ' Actual and equivalent lengths go on separate lines, each value followed
                        ' by the length mark.
                        Dim lengthTemplate As String = "{0:f0}{1}".Replace("f0", formatLength)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.ActualPipeLength, Me.GetLengthMark()), Color.Black)
                        result.Add(String.Format(lengthTemplate, Me.DrawItem.EquivalentPipeLength, Me.GetLengthMark()), Color.Black)
                    End If

                Case Else

                    Throw New ArgumentException(String.Format("{0} は認識されない変換モードです", mode))

            End Select

            Return result

        End Function

        ''' <summary>
        ''' Builds one line with both lengths, each followed by the mark: with DecimalDigit 0,
        ''' actual 9.2 and equivalent 12 give "9M/12M", with M standing for the length mark.
        ''' </summary>
        Private Function GetPipeLengthStringAppearance() As StringAppearance
            Dim formatLength As String = "f" & ViewOption.DecimalDigit.ToString()
            Dim lengthTemplate As String = "{1:f0}{0}/{2:f0}{0}".Replace("f0", formatLength)
            Return New StringAppearance(String.Format(lengthTemplate, GetLengthMark, DrawItem.ActualPipeLength, DrawItem.EquivalentPipeLength), Color.Black)
        End Function

    End Class
End Namespace
