Imports System.Text.RegularExpressions

Namespace Util

    ''' <summary>
    ''' 文字列に関するユーティリティです。
    ''' </summary>
    Public NotInheritable Class StringUtils

        ''' <summary>
        ''' The pattern is anchored at the end, so it captures only the last run of digits, for
        ''' example "12" in "v3_12".
        ''' </summary>
        Private Shared ReadOnly TrailingNumber As New Regex("(\d+)$", RegexOptions.Compiled)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 末尾の数字を 1 増やした文字列を返します。桁数 (先頭の 0) は保ちます。末尾が数字でなければ "1" を付けます。
        ''' 例: "Unit_9" → "Unit_10"、"A-009" → "A-010"、"Name_" → "Name_1"
        ''' </summary>
        Public Shared Function IncrementString(ByVal value As String) As String
            ' Nothing is handled as empty, so the result is "1".
            If value Is Nothing Then value = String.Empty
            Dim m As Match = TrailingNumber.Match(value)
            If Not m.Success Then Return value & "1"

            Dim digits As String = m.Groups(1).Value
            ' Parsing into Decimal rather than Integer lets runs of up to about 28 digits be
            ' incremented without overflow.
            Dim number As Decimal = Decimal.Parse(digits, System.Globalization.CultureInfo.InvariantCulture) + 1
            ' The prefix before the digits is kept. PadLeft only widens, so "Unit_99" becomes
            ' "Unit_100" and "A-009" becomes "A-010".
            Return value.Substring(0, m.Index) & number.ToString(System.Globalization.CultureInfo.InvariantCulture).PadLeft(digits.Length, "0"c)
        End Function

        ''' <summary>
        ''' 1 から始まる列番号を Excel 形式の列名にします。例: 1 → "A"、26 → "Z"、27 → "AA"
        ''' </summary>
        Public Shared Function ToAlphabet(ByVal number As Integer) As String
            ' Column names form a base-26 count with no zero digit, so 0 and negative numbers have
            ' no name.
            If number < 1 Then Throw New ArgumentOutOfRangeException("number")
            Dim result As String = String.Empty
            Do While number > 0
                ' Decrementing first maps 1..26 onto 0..25 for each letter. Example: 28 becomes
                ' 27, 27 Mod 26 = 1 gives "B", and 27 \ 26 = 1; then 1 becomes 0, which gives "A",
                ' so the result is "AB".
                number -= 1
                result = ChrW(AscW("A"c) + number Mod 26) & result
                number \= 26
            Loop
            Return result
        End Function

    End Class

End Namespace
