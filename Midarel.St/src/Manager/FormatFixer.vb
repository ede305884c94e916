' Rewrites a DXF text file as code/value line pairs, changing values chosen by rules from an XML
' template. Load must run before Rewrite, because Read looks up rules in _fix. Inside a section,
' the section name selects a rule collection and the latest code 0 or 9 value selects an entity
' rule. Each group code is counted per entity, so a rule can target one occurrence of that code.
' FixValue and GetFixedText compute the new value, and Write leaves out pairs whose value became
' Nothing.
Imports VALRIVIA.Framework.Serialization
Imports VALRIVIA.Framework.Util
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Midarel.St.Entity

Namespace Manager
    Public Class FormatFixer
        Private Const EndOfFileMark As String = "EOF"
        Private _fix As FixEntity
        ''' <summary>
        ''' Used only to test whether a rule's Condition is numeric. Invariant culture makes "." the
        ''' decimal separator on any system locale.
        ''' </summary>
        Private _numberStyle As NumberStyles = NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or _
                                               NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or _
                                               NumberStyles.AllowThousands Or NumberStyles.AllowExponent
        Private _formatProvider As System.IFormatProvider = System.Globalization.CultureInfo.InvariantCulture

        ''' <summary>
        ''' Load the template to create new file.
        ''' </summary>
        Public Sub Load(format As DxfFormats)
            Dim path As String = AppUtils.GetAppPath
            ' Only NoLimit uses the default-limit template; every other format uses the version-14
            ' template setting.
            If format = DxfFormats.NoLimit Then
                path = System.IO.Path.Combine(path, AppUtils.GetAppSetting("DXFTemplateDefaultLimit"))
            Else
                path = System.IO.Path.Combine(path, AppUtils.GetAppSetting("DXFTemplateVersion14"))
            End If
            Dim sr As New XmlFileSerializer(Of FixEntity)
            _fix = sr.Deserialize(path)
        End Sub

        Public Sub Rewrite(source As String, destination As String)
            Write(destination, Read(source))
        End Sub

        ''' <summary>
        ''' Read all the file data.
        ''' </summary>
        Private Function Read(path As String) As List(Of CodeValuePair)
            Dim result As New List(Of CodeValuePair)
            Using fs As New StreamReader(path, System.Text.Encoding.Default)
                Dim codes As CodeValuePair = ReadCodes(fs)
                result.Add(codes)
                While (codes.Value <> EndOfFileMark)
                    ' Read next codes.
                    codes = ReadCodes(fs)
                    result.Add(codes)
                    ' If it is the start of a Dxf, then fix the value.
                    If codes.Code.Equals("0") OrElse codes.Value.Equals("SECTION") Then
                        Continue While
                    End If
                    Dim currentDxf As String = codes.Value
                    Dim collection As DxfCollection = _fix.Dxf.GetCollection(currentDxf)
                    ' A section with no rules falls through to the outer loop, which copies its
                    ' pairs unchanged one at a time until the next section name.
                    If collection.Count = 0 Then
                        Continue While
                    End If
                    codes = ReadCodes(fs)
                    result.Add(codes)
                    ' Maps a group code to how often it has appeared under the current entity. It
                    ' is reset at each code 0 or code 9 pair, which starts a new entity or header
                    ' variable.
                    Dim count As New Dictionary(Of String, Integer)
                    Dim currentEntityType As String = String.Empty
                    While (codes.Value <> "ENDSEC")
                        If codes.Code.Equals("0") OrElse codes.Code.Equals("9") Then
                            currentEntityType = codes.Value
                            count = New Dictionary(Of String, Integer)
                        End If
                        ' The code 0 or 9 pair itself is checked against the rules under its own
                        ' new type, so it can be fixed too.
                        Dim entity As Entity.DxfEntity = collection.GetEntity(currentDxf, currentEntityType)
                        If entity IsNot Nothing Then
                            If (count.ContainsKey(codes.Code)) Then
                                count(codes.Code) += 1
                            Else
                                count.Add(codes.Code, 1)
                            End If
                            ' The index is zero-based: the third code 10 pair under the same
                            ' entity gives index 2.
                            Dim index As Integer = count(codes.Code) - 1
                            ' The pair just added is replaced by the fixed pair, so Write outputs
                            ' the changed value rather than the one that was read.
                            result(result.Count - 1) = FixValue(entity, codes, index)
                        End If
                        codes = ReadCodes(fs)
                        result.Add(codes)
                    End While
                End While
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Write the codes to file.
        ''' </summary>
        Private Sub Write(path As String, values As List(Of CodeValuePair))
            ' Encoding.Default matches Read, so non-ASCII text round-trips under the same system
            ' code page. A DXF file has no byte order mark, which a UTF-8 default would write.
            Dim fileEncoding As Encoding = If(TypeOf Encoding.Default Is UTF8Encoding, New UTF8Encoding(False), Encoding.Default)
            Using fs As New StreamWriter(path, False, fileEncoding)
                For Each codes As CodeValuePair In values
                    ' A pair whose value the delete rule removed is left out.
                    If codes Is Nothing OrElse codes.Value Is Nothing Then
                        Continue For
                    End If
                    fs.WriteLine(String.Format("  {0}", codes.Code))
                    fs.WriteLine(codes.Value)
                Next
            End Using
        End Sub

        Private Function FixValue(entity As Entity.DxfEntity, codes As CodeValuePair, count As Integer) As CodeValuePair
            For Each group As Entity.DxfGroupEntity In entity.Items
                If group.Code.Equals(codes.Code) Then
                    ' A rule with Count 0 applies to every occurrence, and any other Count matches
                    ' that zero-based index. Because the first occurrence has index 0, every rule
                    ' for that code applies to it. When several groups match, later groups in
                    ' Items work on the value left by earlier ones.
                    If group.Count = 0 OrElse count = 0 OrElse group.Count = count Then
                        codes.Value = GetFixedText(group, codes, count)
                    End If
                End If
            Next
            Return codes
        End Function

        Private Function GetFixedText(group As Entity.DxfGroupEntity, codes As CodeValuePair, count As Integer) As String
            ' Pattern names are matched without regard to case. An unknown pattern, or a change or
            ' delete whose condition is not met, falls through and keeps the value.
            Select Case group.Pattern.ToLowerInvariant
                Case Is = "change"
                    If String.IsNullOrEmpty(group.Condition) Then
                        Return group.Value
                    ElseIf codes.Value.Equals(group.Condition) Then
                        Return group.Value
                    ElseIf Double.TryParse(group.Condition, _numberStyle, Me._formatProvider, 0) _
                           AndAlso (Double.Parse(codes.Value, Me._formatProvider)) < Double.Parse(group.Condition, Me._formatProvider) Then
                        Return group.Value
                    End If
                Case Is = "format"
                    Return String.Format(group.Format, codes.Value)
                Case Is = "delete"
                    If String.IsNullOrEmpty(group.Condition) OrElse codes.Value.Equals(group.Condition) Then
                        ' Returning Nothing makes Write drop both lines of the pair.
                        Return Nothing
                    End If
                Case Is = "zoom"
                    ' Zoom multiplies: a value "2.5" with group value "4" becomes "10". Add sums
                    ' them, giving "6.5". Both results are written in invariant format.
                    Return Convert.ToString(Double.Parse(codes.Value, Me._formatProvider) * Double.Parse(group.Value, Me._formatProvider), Me._formatProvider)
                Case Is = "add"
                    Return Convert.ToString(Double.Parse(codes.Value, Me._formatProvider) + Double.Parse(group.Value, Me._formatProvider), Me._formatProvider)
                Case Is = "controlchar"
                    ' Change from '^' to '^ '.
                    Return codes.Value.Replace("^", "^ ")
            End Select
            Return codes.Value
        End Function

        Private Function ReadCodes(fs As StreamReader) As CodeValuePair
            ' The code line is read first, then the value line.
            Return New CodeValuePair(fs.ReadLine, fs.ReadLine)
        End Function
    End Class
End Namespace
