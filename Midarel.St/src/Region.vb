' Holds a rectangular cell range as zero-based first and last column and row indices, and converts
' it to and from Excel-style A1 references. Parsing splits the reference at colons and strips
' digits and dollar signs to get the column letters. It keeps only the digits for the row and
' subtracts 1 from both numbers. ToString adds the 1 back before formatting.
Imports Midarel.St.Entity
Imports Midarel.St.Manager
Imports VALRIVIA.Framework.Util


''' <summary>
''' 領域を表すクラスです.
''' </summary>
Partial Public Structure Region

    ''' <summary>
    ''' Zero-based, so column A and row 1 are both 0.
    ''' </summary>
    Private ReadOnly _firstColumn As Integer
    Private ReadOnly _firstRow As Integer
    Private ReadOnly _lastColumn As Integer
    Private ReadOnly _lastRow As Integer

    ''' <summary>
    ''' 開始列を取得します.
    ''' </summary>
    Public ReadOnly Property FirstColumn As Integer
        Get
            Return _firstColumn
        End Get
    End Property

    ''' <summary>
    ''' 開始行を取得します.
    ''' </summary>
    Public ReadOnly Property FirstRow As Integer
        Get
            Return _firstRow
        End Get
    End Property

    ''' <summary>
    ''' 終了列を取得します.
    ''' </summary>
    Public ReadOnly Property LastColumn As Integer
        Get
            Return _lastColumn
        End Get
    End Property

    ''' <summary>
    ''' 終了行を取得します.
    ''' </summary>
    Public ReadOnly Property LastRow As Integer
        Get
            Return _lastRow
        End Get
    End Property


    ''' <summary>
    ''' 新しいインスタンスを作成します.
    ''' </summary>
    ''' <param name="firstColumn">開始列</param>
    ''' <param name="firstRow">開始行</param>
    ''' <param name="lastColumn">終了列</param>
    ''' <param name="lastRow">終了行</param>
    Public Sub New(firstColumn As Integer, firstRow As Integer, lastColumn As Integer, lastRow As Integer)
        ' Stored as given, with no check that first comes before last or that the indices are
        ' non-negative.
        _firstColumn = firstColumn
        _firstRow = firstRow
        _lastColumn = lastColumn
        _lastRow = lastRow
    End Sub

    ''' <summary>
    ''' Excelのセル領域を表す文字列 ("B2:D5"、"$B$2" など) から新しいインスタンスを作成します.
    ''' A single cell gives a region whose first and last cells are the same.
    ''' </summary>
    Public Sub New(regionString As String)
        ' Only the first and last pieces are used, so a single cell gives a one-cell region and
        ' any middle pieces are ignored; "$B$2:D5" gives columns 1 to 3 and rows 1 to 4.
        Dim cells As String() = regionString.Split(":"c)
        _firstColumn = FromAlphabet(DeleteNumericChar(cells(0)).Replace("$", String.Empty)) - 1
        ' All digits in the piece are joined in order; a piece with no digits, such as in a
        ' whole-column "B:D", makes Integer.Parse throw FormatException.
        _firstRow = Integer.Parse(ExtractNumericChar(cells(0))) - 1
        _lastColumn = FromAlphabet(DeleteNumericChar(cells(cells.Length - 1)).Replace("$", String.Empty)) - 1
        _lastRow = Integer.Parse(ExtractNumericChar(cells(cells.Length - 1))) - 1
    End Sub

    ''' <summary>
    ''' この領域を表す文字列を返します.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Always writes both corners joined by a colon, even for a one-cell region.
        Return String.Format("{0}{1}:{2}{3}", ToAlphabet(FirstColumn + 1), FirstRow + 1, ToAlphabet(LastColumn + 1), LastRow + 1)
    End Function

    ''' <summary>
    ''' Excelのセル領域を表す文字列を解析して領域情報を返します.
    ''' </summary>
    ''' <param name="regionString">Excelのセル領域を表す文字列</param>
    ''' <returns>領域</returns>
    Public Shared Function Parse(regionString As String) As Region
        Return New Region(regionString)
    End Function

    ''' <summary>
    ''' 数値を除外します.
    ''' </summary>
    Private Shared Function DeleteNumericChar(source As String) As String
        ' Each character is tested on its own with Int32.TryParse, so only digit characters count
        ' as numeric here and in ExtractNumericChar.
        Return ExtractChar(source, Function(c)
                                       Dim result As Integer = 0
                                       Return Int32.TryParse(c, result) = False
                                   End Function)
    End Function

    ''' <summary>
    ''' 数値のみを抽出します.
    ''' </summary>
    Private Shared Function ExtractNumericChar(source As String) As String
        Return ExtractChar(source, Function(c)
                                       Dim result As Integer = 0
                                       Return Int32.TryParse(c, result)
                                   End Function)
    End Function

    ''' <summary>
    ''' 文字を抽出します.
    ''' </summary>
    Private Shared Function ExtractChar(source As String, condition As Predicate(Of Char)) As String
        Dim result As New System.Text.StringBuilder
        For i As Integer = 0 To source.Length - 1
            If condition(source(i)) Then
                result.Append(source(i))
            End If
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' アルファベットを数値に変換します.
    ''' </summary>
    ''' <param name="alphabet">アルファベット</param>
    ''' <returns>数値</returns>
    Private Shared Function FromAlphabet(alphabet As String) As Integer
        ' Reads the letters as bijective base 26 with A as 1: "AB" is 1 × 26 + 2 = 28, which
        ' becomes column index 27 once the constructor subtracts 1. Lower case is accepted, and an
        ' empty string gives 0, so the column becomes -1.
        Dim _alphabet As String = alphabet.ToUpperInvariant
        Dim result As Integer = 0
        For i As Integer = 0 To _alphabet.Length - 1
            Dim j As Integer = _alphabet.Length - 1 - i
            result += (Asc(_alphabet(j)) - Asc("A"c) + 1) * System.Convert.ToInt32(Math.Pow(26, i))
        Next
        Return result
    End Function

    ''' <summary>
    ''' 数値をアルファベットに変換します.
    ''' </summary>
    ''' <param name="value">数値</param>
    ''' <returns>アルファベット</returns>
    Private Shared Function ToAlphabet(value As Integer) As String
        Return StringUtils.ToAlphabet(value).ToUpperInvariant
    End Function

End Structure
