' Describes an indoor unit's type and capacity-rank name, where the name may be a regular
' expression or the wildcard "*". Setting Name compiles its pattern once, so IsMatch can test many
' ranks without compiling again; "*" clears the pattern and matches any name. A rank of type zero
' acts as a rule that matches everything. The default constructor gives type None and the name
' "*".
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 室内機容量ランクを表すクラス。
    ''' </summary>
    Public Class IndoorCapacityRank
        Implements IEquatable(Of IndoorCapacityRank)

        Private _name As String
        Private _pattern As Regex
        Private _Type As Midarel.ModelTypes
        <System.Xml.Serialization.XmlAttribute()> Public Property [Type]() As Midarel.ModelTypes
            Get
                Return _Type
            End Get
            Set(ByVal value As Midarel.ModelTypes)
                _Type = value
            End Set
        End Property


        <System.Xml.Serialization.XmlAttribute()> Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
                ' The wildcard is checked before compiling, since "*" on its own is not a valid
                ' pattern and Regex would throw.
                If value = "*" Then Me._pattern = Nothing : Return
                Me._pattern = New Regex(value, RegexOptions.Compiled)
            End Set
        End Property

        ''' <summary>新しいインスタンスを初期化します。</summary>
        Public Sub New()
            Me.Type = ModelTypes.None
            Me.Name = "*"
        End Sub
        ''' <summary>新しいインスタンスを初期化します。</summary>
        ''' <param name="type">室内機タイプを指定します。</param>
        ''' <param name="name">室内機容量ランク名を指定します。</param>
        Public Sub New(ByVal type As Midarel.ModelTypes, ByVal name As String)
            Me.Type = type
            Me.Name = name
        End Sub

        ''' <summary>
        ''' 日射による能力付加のタイプに合致しているかを示す値を取得します。
        ''' </summary>
        Public Function IsMatch(ByVal other As IndoorCapacityRank) As Boolean
            '日射による能力付加が定義されていない場合、すべてのタイプと容量ランクに合致とする
            If Me.Type = 0 Then Return True

            ' Me is the rule and other the unit being tested, so the call is not symmetric and
            ' only Me's pattern is used; the match is unanchored, so a rule named "^4" accepts a
            ' unit named "45" but not "56", while a rule named "4" would also accept "54".
            Dim asserted = Not Me.Type = other.Type
            '日射による能力付加が定義されている場合、室内機と同一のタイプでなければ非合致
            '同一タイプの場合、付加名称が一致すれば合致
            If asserted Then Return False
            If Me.Name = "*" Then Return True
            Return Me._pattern.IsMatch(other.Name)
        End Function
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, IndoorCapacityRank))
        End Function
        Public Overloads Function Equals(ByVal other As IndoorCapacityRank) As Boolean Implements IEquatable(Of IndoorCapacityRank).Equals
            If other Is Nothing Then Return False
            ' Compares the Name text, not the compiled pattern, so two ranks with the same type
            ' and pattern string are equal.
            Return Me.Type.Equals(other.Type) AndAlso
                String.Equals(Me.Name, other.Name)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return 31 Xor Me.Type.GetHashCode Xor
                Me.Name.GetHashCode
        End Function
        Public Overrides Function ToString() As String
            Return String.Concat(Me.Type.ToString, " ", Me.Name)
        End Function

    End Class
End Namespace
