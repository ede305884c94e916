' Describes one candidate document PDF found on disk: a path plus an InvalidReason saying whether
' its name fits the pattern and names a known capacity. Create decides the reason once. The
' capacity name and version are re-parsed from the path with the same pattern each time they are
' read. Instances compare and hash by path alone.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Submittal
''' <summary>
''' Submittalのドキュメントファイルが持てるデータを表すクラス。
''' </summary>
Public Class SubmittalFileInfo
    Implements IEquatable(Of SubmittalFileInfo)


    ''' <summary>
    ''' ドキュメントファイル名と一致するかを判定する正規表現
    ''' </summary>
    Private Const Pattern As String = "(?<CapacityName>\w{1,}.*?)_(?<Version>\d{2})\.pdf"


    Private _FilePath As String
    Private _InvalidReason As InvalidReason


    ''' <summary>
    ''' The checks run in order: a name that fails the pattern gets NameNotMatch, a matching name
    ''' whose captured capacity is absent from capacityNames gets ModelNotFound, and any other name
    ''' gets None. The lookup uses default string equality, so although the pattern ignores case,
    ''' the captured text must match a listed name exactly. Example: "A_B_01.pdf" captures "A_B",
    ''' because the greedy \w{1,} takes in underscores and then backtracks until "_01.pdf" fits.
    ''' </summary>
    Public Shared Function Create(ByVal filePath As String, ByVal capacityNames As IEnumerable(Of String)) As SubmittalFileInfo

        ' CapacityNameの形式を満たしているかを判定する
        If Not IsMatch(filePath) Then
            Return New SubmittalFileInfo(filePath, InvalidReason.NameNotMatch)
        End If

        ' 型名が存在するかを判定する
        Dim match As Match = Regex.Match(
            IO.Path.GetFileName(filePath),
            Pattern,
            RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        If Not capacityNames.Contains(match.Result("${CapacityName}")) Then
            Return New SubmittalFileInfo(filePath, InvalidReason.ModelNotFound)
        End If


        Return New SubmittalFileInfo(filePath, InvalidReason.None)
    End Function

    ''' <summary>
    ''' Submittalのドキュメントファイル名として有効かどうかを判定する。
    ''' </summary>
    ''' <param name="filePath">判定するファイル名</param>
    ''' <returns>有効な場合、<c>True</c></returns>
    Private Shared Function IsMatch(ByVal filePath As String) As Boolean
        ' VB's = treats Nothing and an empty string as equal, so an empty path also throws here,
        ' and Create throws with it.
        If filePath = Nothing Then
            Throw New ArgumentNullException("filePath")
        End If

        Return Regex.IsMatch(
            IO.Path.GetFileName(filePath),
            Pattern,
            RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    End Function

    Friend Sub New(ByVal filePath As String, ByVal invalidReason As InvalidReason)
        Me._FilePath = filePath
        Me._InvalidReason = invalidReason
    End Sub

    Public ReadOnly Property FilePath As String
        Get
            Return Me._FilePath
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            Return IO.Path.GetFileName(Me.FilePath)
        End Get
    End Property

    Public ReadOnly Property CapacityName As String
        Get
            ' The enum converts to Boolean, so any nonzero reason returns an empty name without
            ' parsing.
            If Me.InvalidReason Then
                Return ""
            End If

            Dim match = Regex.Match(IO.Path.GetFileName(Me.FilePath), Pattern, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            Return If(match.Success, match.Result("${CapacityName}"), "")
        End Get
    End Property

    ''' <summary>
    ''' Parses the two captured digits with NumberStyles.None, so the result is 0 to 99; for example
    ''' "_07.pdf" gives 7, and a path that does not match gives -1.
    ''' </summary>
    Public ReadOnly Property Version As Integer
        Get
            Dim match As Match = Regex.Match(Me.FilePath, Pattern, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            If match.Success Then
                Return Integer.Parse(
                    match.Result("${Version}"),
                    NumberStyles.None,
                    CultureInfo.InvariantCulture
                )
            End If

            Return -1
        End Get
    End Property

    Public ReadOnly Property InvalidReason As InvalidReason
        Get
            Return Me._InvalidReason
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return IO.Path.GetFileName(Me.FilePath)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(TryCast(obj, SubmittalFileInfo))
    End Function

    Public Overloads Function Equals(ByVal other As SubmittalFileInfo) As Boolean Implements IEquatable(Of SubmittalFileInfo).Equals
        ' Equality ignores InvalidReason, so two instances for the same path with different
        ' reasons are equal.
        Return other IsNot Nothing AndAlso Me.FilePath = other.FilePath
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.FilePath.GetHashCode
    End Function

End Class
End Namespace
