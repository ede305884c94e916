Imports Midarel.St.Controller

Namespace Entity
    ''' <summary>
    ''' FS ユニットと、その下に連結している室内機の集団を表します。
    ''' The indoors are every IndoorDetails the map lists below the FS unit, as in
    ''' FSUnitDetails.GetBranchMainPower.
    ''' </summary>
    Public Class FSUnitConnectedGroup

        Private ReadOnly _fsUnit As FSUnitDetails
        ''' <summary>
        ''' Filled once in the constructor, so later changes to the map are not reflected in the
        ''' counts or sums.
        ''' </summary>
        Private ReadOnly _indoors As IndoorDetails()

        Public Sub New(ByVal fsUnit As FSUnitDetails, ByVal map As MapRepository)
            _fsUnit = fsUnit
            ' OfType keeps only IndoorDetails and drops any other kind of child node the map
            ' returns.
            _indoors = map.GetChildren(fsUnit, True).OfType(Of IndoorDetails)().ToArray()
        End Sub

        ''' <summary>FS ユニットの二次ポート数</summary>
        Public ReadOnly Property Branch As Integer
            Get
                Return _fsUnit.Branch
            End Get
        End Property

        ''' <summary>
        ''' Counts the indoors captured at construction, which can differ from Branch.
        ''' </summary>
        Public Function GetConnectedIndoorCount() As Integer
            Return _indoors.Length
        End Function

        ''' <summary>
        ''' Sum gives 0 when the group has no indoors.
        ''' </summary>
        Public Function GetTotalMainPower() As Double
            Return _indoors.Sum(Function(indoor) indoor.MainPower)
        End Function

        ''' <summary>グループ内の室内機同士の高低差 (室内機がなければ 0)</summary>
        Public Function GetHeightDifference() As Double
            If _indoors.Length = 0 Then Return 0
            ' This is the spread between the highest and the lowest HeightDiff. For example, 2.5,
            ' 0 and -1 give 3.5, and a single indoor gives 0.
            Return Math.Abs(_indoors.Max(Function(indoor) indoor.HeightDiff) - _indoors.Min(Function(indoor) indoor.HeightDiff))
        End Function
    End Class
End Namespace
