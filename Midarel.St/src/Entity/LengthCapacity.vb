' Holds the settings for pipe-size calculation: a length unit and four ordered lists of equations,
' for cooling and heating, each split into distribution and pipe use.
' PipeEquationCollection.GetValue takes a unit type, a capacity name, an equation type and an
' input value. It walks its entries in order, asks each PipeEquationEntity whether it matches, and
' evaluates the first match's approximation equation. When no entry matches, the input comes back
' unchanged.
Imports System.Collections.Generic

Imports VALRIVIA.Framework
Imports Midarel

Namespace Entity
    ''' <summary>
    ''' 配管口径計算に関する設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LengthCapacityEntity
        Private _unit As LengthUnits
        ''' <summary>
        ''' The four lists are created here and exposed as read-only properties, so XML
        ''' deserialization and callers fill these existing instances instead of replacing them.
        ''' </summary>
        Private _coolingDistributionEquations As New PipeEquationCollection()
        Private _coolingPipeEquations As New PipeEquationCollection()
        Private _heatingDistributionEquations As New PipeEquationCollection()
        Private _heatingPipeEquations As New PipeEquationCollection()


        ''' <summary>
        ''' 単位
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Unit() As LengthUnits
            Get
                Return Me._unit
            End Get
            Set(ByVal value As LengthUnits)
                Me._unit = value
            End Set
        End Property

        ''' <summary>
        ''' 冷水配管用分岐管口径計算用方程式
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Equation", GetType(PipeEquationEntity))> _
        Public ReadOnly Property CoolingDistributionEquations() As PipeEquationCollection
            Get
                Return _coolingDistributionEquations
            End Get
        End Property

        ''' <summary>
        ''' 冷水配管用バカ管口径計算用方程式
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Equation", GetType(PipeEquationEntity))> _
        Public ReadOnly Property CoolingPipeEquations() As PipeEquationCollection
            Get
                Return _coolingPipeEquations
            End Get
        End Property

        ''' <summary>
        ''' 温水配管用分岐管口径計算用方程式
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Equation", GetType(PipeEquationEntity))> _
        Public ReadOnly Property HeatingDistributionEquations() As PipeEquationCollection
            Get
                Return _heatingDistributionEquations
            End Get
        End Property

        ''' <summary>
        ''' 温水配管用バカ管口径計算用方程式
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Equation", GetType(PipeEquationEntity))> _
        Public ReadOnly Property HeatingPipeEquations() As PipeEquationCollection
            Get
                Return _heatingPipeEquations
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' 配管口径計算用方程式のコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PipeEquationCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of PipeEquationEntity)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' 条件に一致する最初の方程式を用いて入力に対する推定出力を取得します。
        ''' </summary>
        ''' <param name="unitType">単位体系</param>
        ''' <param name="capacityName">能力体系名称</param>
        ''' <param name="type">使用先区分</param>
        ''' <param name="x">入力値</param>
        ''' <returns>推定出力</returns>
        ''' <remarks></remarks>
        Public Function GetValue(ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal type As EquationTypes, ByVal x As Double) As Double
            ' Entry order matters because the first match wins, so entries with narrower
            ' conditions must come before wildcard ones.
            For Each pee As PipeEquationEntity In Me
                If (pee.IsMatch(unitType, capacityName, type)) Then
                    Return pee.Proximate.GetValue(x)
                End If
            Next
            ' When nothing matches, the input is returned as is; for example, x 25 returns 25.
            Return x
        End Function
    End Class

    ''' <summary>
    ''' 配管口径計算用方程式エンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PipeEquationEntity
        Inherits VALRIVIA.Framework.AbstractEntity

        ''' <summary>
        ''' Empty by default, which IsMatch treats as matching any equation type.
        ''' </summary>
        Private _types As New List(Of EquationTypes)

        Private _proximate As ProximateEntity
        Private _UnitType As UnitTypes
        Private _namePattern As String
        ''' <summary>
        ''' Built by the NamePattern setter and stays Nothing until a non-empty pattern is set.
        ''' IsMatch checks the pattern before using the regex, so a Nothing regex is never used.
        ''' </summary>
        Private _nameRegex As System.Text.RegularExpressions.Regex

        ''' <summary>
        ''' 単位体系区分
        ''' </summary>
        ''' <remarks></remarks>
        Public Property UnitType() As UnitTypes
            Get
                Return Me._UnitType
            End Get
            Set(ByVal value As UnitTypes)
                Me._UnitType = value
            End Set
        End Property


        ''' <summary>
        ''' 能力体系名称パターン
        ''' </summary>
        ''' <remarks></remarks>
        Public Property NamePattern() As String
            Get
                Return Me._namePattern
            End Get
            Set(ByVal value As String)
                ' VB string equality treats Nothing and an empty string as equal, so assigning
                ' either one to a fresh entity returns here without building a regex. Assigning
                ' the same pattern again also skips recompiling.
                If (Me._namePattern = value) Then
                    Return
                End If

                Me._namePattern = value
                ' Compiled makes construction slower in exchange for faster repeated matching. No
                ' anchors are added, so a pattern matches anywhere in the name unless it contains
                ' ^ or $ itself.
                Me._nameRegex = New System.Text.RegularExpressions.Regex(Me._namePattern, (System.Text.RegularExpressions.RegexOptions.Compiled Or System.Text.RegularExpressions.RegexOptions.CultureInvariant))
            End Set
        End Property

        ''' <summary>
        ''' 使用先区分
        ''' （空の場合、関連しません）
        ''' </summary>
        ''' <remarks></remarks>
        <Xml.Serialization.XmlArrayItem("Type", GetType(EquationTypes))> _
        Public ReadOnly Property Types() As List(Of EquationTypes)
            Get
                Return _types
            End Get
        End Property

        ''' <summary>
        ''' 近似方程式
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Proximate() As ProximateEntity
            Get
                Return Me._proximate
            End Get
            Set(ByVal value As ProximateEntity)
                Me._proximate = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' 単位体系区分・能力体系名称・使用先区分の組み合わせが指定された検索条件に一致するか判定します。
        ''' </summary>
        ''' <param name="unitType"></param>
        ''' <param name="capacityName"></param>
        ''' <param name="equationType"></param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Public Function IsMatch(ByVal unitType As UnitTypes, ByVal capacityName As String, ByVal equationType As EquationTypes) As Boolean
            ' UnitTypes.None acts as a wildcard. Any other unit type must equal the requested one.
            If (Me.UnitType <> UnitTypes.None AndAlso Me.UnitType <> unitType) Then
                Return False
            End If

            ' An empty or Nothing pattern accepts any capacity name; otherwise the regex must find
            ' a match. For example, pattern ^AB accepts ABC but rejects XAB. A Nothing
            ' capacityName with a pattern set makes Regex.IsMatch throw ArgumentNullException.
            If (String.IsNullOrEmpty(Me._namePattern) = False AndAlso Me._nameRegex.IsMatch(capacityName) = False) Then
                Return False
            End If

            ' An empty Types list accepts every equation type; otherwise the requested type must
            ' be in the list.
            If (Me.Types.Count = 0 OrElse Me.Types.Contains(equationType)) Then
                Return True
            End If
            Return False
        End Function
    End Class
End Namespace
