Namespace Entity

    ''' <summary>
    ''' バージョン対応情報を表すクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class VersionMapping

        ''' <summary>
        ''' バージョン範囲内にある全てのバージョンを意味する既定の文字です。
        ''' </summary>
        ''' <remarks></remarks>
        Private Const DefaultVersionChar As Char = "*"c

        ''' <summary>
        ''' バージョン範囲の下限値を取得、または設定します。
        ''' </summary>
        ''' <value>バージョン範囲の下限値</value>
        ''' <returns>バージョン範囲の下限値</returns>
        ''' <remarks></remarks>
        Public Property StartVersion() As String

        ''' <summary>
        ''' バージョン範囲の上限値を取得、または設定します。
        ''' </summary>
        ''' <value>バージョン範囲の上限値</value>
        ''' <returns>バージョン範囲の上限値</returns>
        ''' <remarks></remarks>
        Public Property FinalVersion() As String

        ''' <summary>
        ''' パラメーターを取得、または設定します。
        ''' </summary>
        ''' <value>パラメーター</value>
        ''' <returns>パラメーター</returns>
        ''' <remarks></remarks>
        Public Property Parameter() As String

        ''' <summary>
        ''' 指定されたターゲットバージョンがこの情報と対応するかどうかを示す値を返します。
        ''' </summary>
        ''' <param name="target">判定するターゲットバージョン</param>
        ''' <returns>ターゲットバージョンがこの情報と対応する場合、True。さもなければ、False。</returns>
        ''' <remarks></remarks>
        Public Function IsMatch(target As String) As Boolean
            ' Both bounds are inclusive, and a "*" at either end leaves that side open. With a
            ' start of "2.0" and an end of "*", "2.0" and "3.1" match.
            Return Me.IsGreaterThan(target, Me.StartVersion) AndAlso Me.IsLessThan(target, Me.FinalVersion)
        End Function

        ''' <summary>
        ''' バージョンの範囲を比較します。
        ''' </summary>
        ''' <param name="target">比較対象のバージョン</param>
        ''' <param name="source">基準のバージョン</param>
        ''' <returns>2つのバージョンについて、targetがsource以下ならTrue、さもなければFalse</returns>
        ''' <remarks></remarks>
        Private Function IsLessThan(target As String, source As String) As Boolean

            ' Only a bound that is exactly "*" counts as open. "2.*" is parsed as the number 2.
            If source = DefaultVersionChar Then
                Return True
            End If

            ' Both versions are cut to the shorter count of numeric parts before comparing.
            ' "2.1.5" against an end of "2.1" compares 2.1 with 2.1, so it counts as within the
            ' range.
            Dim a As System.Version = Me.CreateVersion(target, source)
            Dim b As System.Version = Me.CreateVersion(source, target)

            Return (a.CompareTo(b) <= 0)
        End Function

        ''' <summary>
        ''' バージョンの範囲を比較します。
        ''' </summary>
        ''' <param name="target">比較対象のバージョン</param>
        ''' <param name="source">基準のバージョン</param>
        ''' <returns>2つのバージョンについて、targetがsource以上ならTrue、さもなければFalse</returns>
        ''' <remarks></remarks>
        Private Function IsGreaterThan(target As String, source As String) As Boolean

            If source = DefaultVersionChar Then
                Return True
            End If

            Dim a As System.Version = Me.CreateVersion(target, source)
            Dim b As System.Version = Me.CreateVersion(source, target)

            Return (a.CompareTo(b) >= 0)
        End Function

        ''' <summary>
        ''' バージョンを生成します
        ''' </summary>
        ''' <param name="target">比較対象のバージョン</param>
        ''' <param name="other">比較対象のバージョン</param>
        ''' <returns>Versionオブジェクト</returns>
        ''' <remarks>2つのバージョンについてバージョンオブジェクトを生成する。</remarks>
        Private Function CreateVersion(target As String, other As String) As System.Version
            ' Parts that are not integers are dropped, so "1.a.3" becomes 1.3. System.Version
            ' needs two to four parts, so a single-part result gets ".0" appended, and a shorter
            ' side with no numeric parts makes the constructor throw.
            Dim s1 As List(Of String) = New List(Of String)(target.Split("."c)).FindAll(Function(s) Integer.TryParse(s, Nothing))
            Dim s2 As List(Of String) = New List(Of String)(other.Split("."c)).FindAll(Function(s) Integer.TryParse(s, Nothing))
            Dim n As Integer = Math.Min(s1.Count, s2.Count)

            Dim v As String = String.Join(".", s1.GetRange(0, n).ToArray)
            If n = 1 Then
                v &= ".0"
            End If

            Return New System.Version(v)

        End Function

    End Class

End Namespace
