' Holds the coefficients and capacity equations for one outdoor unit setting, together with the
' unit type and capacity name pattern it applies to. Each change to NamePattern compiles a regex,
' and IsMatch combines that cached regex with a unit type check; OutdoorFormulaCollection returns
' the first entry that matches. The proximate collections hold further coefficients, picked by
' capacity name and high capacity mode through ProximatePairCollection.
Imports System.Text.RegularExpressions
Imports VALRIVIA.Framework.Excel
Imports VALRIVIA.Framework.Excel.SerializeAttribute
Imports VALRIVIA.Framework.Expression
Imports VALRIVIA.Framework.Expression.Equation

Namespace Entity

  ''' <summary>
  ''' 室外機計算式
  ''' </summary>
  Public Class OutdoorFormula
    ''' <summary>
    ''' This is the compiled form of NamePattern, kept in step by its setter and first built when
    ''' the constructor assigns the default pattern.
    ''' </summary>
    Private _nameRegex As Regex

#Region "Properties"
    ''' <summary>ユニット種類</summary>
    Public Property UnitType As UnitTypes = UnitTypes.Single

    ''' <summary>
    ''' 名前のパターン
    ''' </summary>
    Public Property NamePattern As String
      Get
        Return _namePattern
      End Get
      Set(value As String)
        ' Only a changed pattern is recompiled. An invalid pattern makes the Regex constructor
        ' throw ArgumentException at assignment time, not later in IsMatch.
        If _namePattern <> value Then
          _namePattern = value
          _nameRegex = New Regex(_namePattern, RegexOptions.Compiled Or RegexOptions.CultureInvariant)
        End If
      End Set
    End Property
    Private _namePattern As String

    ''' <summary>
    ''' 冷房時シーム1
    ''' </summary>
    Public Property CoolingSeem1 As Decimal

    ''' <summary>
    ''' 冷房時シーム2
    ''' </summary>
    Public Property CoolingSeem2 As Decimal

    ''' <summary>
    ''' 暖房時シーム1
    ''' </summary>
    Public Property HeatingSeem1 As Decimal?

    ''' <summary>
    ''' 暖房能力の補助式から戻す係数レンジ
    ''' </summary>
    Public Property HeatingDefaultRatioRange As St.Range?

    ''' <summary> High Heating Low 能力</summary>
    Public Property HighHeatingLow As UpdownRange(Of Decimal)
    ''' <summary> High Heating Middle 能力</summary>
    Public Property HighHeatingMiddle As UpdownRange(Of Decimal)
    ''' <summary> High Heating High 能力</summary>
    Public Property HighHeatingHigh As UpdownRange(Of Decimal)

    ''' <summary>
    '''冷房時使用する係数
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem(GetType(ProximatePair))> _
    Public ReadOnly Property OutdoorCoolingProximate As New ProximatePairCollection


    ''' <summary>
    '''冷房時使用する係数
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem(GetType(ProximatePair))> _
    Public ReadOnly Property OutdoorCoolingGreaterProximate As New ProximatePairCollection

    ''' <summary>
    ''' 暖房時使用する係数
    ''' </summary>
    Public Property OutdoorHeatingProximate As ProximateEntity = New ProximateEntity

    ''' <summary>
    '''暖房時使用する係数
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem(GetType(ProximatePair))> _
    Public ReadOnly Property OutdoorHeatingGreaterProximate As New ProximatePairCollection

    ''' <summary>
    ''' High Heating 時使用する係数(Low)
    ''' </summary>
    Public Property OutdoorHighHeatingLowProximate As ProximateEntity = New ProximateEntity

    ''' <summary>
    ''' High Heating 時使用する係数(Middle)
    ''' </summary>
    Public Property OutdoorHighHeatingMiddleProximate As ProximateEntity = New ProximateEntity

    ''' <summary>
    ''' High Heating 時使用する係数(High)
    ''' </summary>
    Public Property OutdoorHighHeatingHighProximate As ProximateEntity = New ProximateEntity


    ''' <summary>
    ''' Starts as an empty EquationEntity, so readers get an instance rather than Nothing when
    ''' nothing is assigned.
    ''' </summary>
    Public Property CoolingCapacityEquation As EquationEntity = New EquationEntity

    Public Property HeatingCapacityEquation As EquationEntity = New EquationEntity
#End Region

    Public Sub New()
      ' The default is assigned through the property rather than the field because the setter is
      ' what builds _nameRegex; ".*" matches every capacity name.
      NamePattern = ".*"
    End Sub

    Public Function IsMatch(targetType As UnitTypes, capacityName As String) As Boolean
      ' Single acts as a wildcard unit type: an entry with UnitType Single matches any requested
      ' type, while other entries need an exact type match. The name regex is unanchored, so the
      ' pattern "AB" also matches "XABY".
      Return (Me.UnitType = UnitTypes.Single OrElse targetType = Me.UnitType) AndAlso Me._nameRegex.IsMatch(capacityName)
    End Function

  End Class

End Namespace
