Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' 仕様チェックに関する設定です。
''' </summary>
Public Class SpecifyOptionEntity
    Inherits AbstractEntity

    ''' <summary>配管ルールをチェックする</summary>
    Public Property PipingRuleCheck As Boolean = True
    ''' <summary>室外機側の配管長をチェックする</summary>
    Public Property OutdoorPipeLengthCheck As Boolean = True
    ''' <summary>室内機間の配管長差をチェックする</summary>
    Public Property IndoorPipeDiffCheck As Boolean = True
    ''' <summary>室内機の冷房能力をチェックする</summary>
    Public Property IndoorCoolingCheck As Boolean = True
    ''' <summary>冷房は全熱能力のみチェックする (顕熱はチェックしない)</summary>
    Public Property IndoorOnlyCoolingCheck As Boolean
    ''' <summary>冷房は顕熱能力のみチェックする</summary>
    Public Property IndoorOnlySensibleCheck As Boolean
    ''' <summary>室内機の暖房能力をチェックする</summary>
    Public Property IndoorHeatingCheck As Boolean = True
    ''' <summary>冷房専用機を優先する</summary>
    Public Property PriorityCoolingOnly As Boolean
    ''' <summary>室外機の能力補正を行わない</summary>
    Public Property OutdoorCorrectionIgnoreCheck As Boolean
    ''' <summary>接続容量の余裕 (%)</summary>
    Public Property ConnectingMargin As Integer

    ''' <summary>接続容量の余裕を見込むかどうか (余裕が設定されているとき)</summary>
    <XmlIgnore()> _
    Public ReadOnly Property ConnectingMarginCheck As Boolean
        Get
            ' Holds the switches for pipe and capacity checks, the connection margin and the
            ' equivalent-length factor, and derives combined answers from them.
            ' ConnectingMarginCheck is computed from ConnectingMargin and marked XmlIgnore, so
            ' only the margin is stored; a margin of 0 or less reads as off.
            Return Me.ConnectingMargin > 0
        End Get
    End Property
    ''' <summary>相当管長を実管長×係数で求める</summary>
    Public Property EquivalentFactorCheck As Boolean
    ''' <summary>相当管長算出係数</summary>
    Public Property EquivalentFactor As Decimal = 1D
    ''' <summary>馬力でチェックする (オフのときは能力区分)</summary>
    Public Property HorsepowerCheck As Boolean = True

    ''' <summary>冷房 (全熱) 能力をチェックするかどうか</summary>
    Public Function IsCheckCoolingCapacity() As Boolean
        ' Each Only flag switches off the other kind of check: IndoorCoolingCheck True with
        ' IndoorOnlySensibleCheck True gives False here, and True for the sensible check.
        Return Me.IndoorCoolingCheck AndAlso Not Me.IndoorOnlySensibleCheck
    End Function

    ''' <summary>冷房顕熱能力をチェックするかどうか</summary>
    Public Function IsCheckSensibleCapacity() As Boolean
        ' With both Only flags True, both cooling checks are off; with IndoorCoolingCheck False,
        ' neither runs whatever the Only flags say.
        Return Me.IndoorCoolingCheck AndAlso Not Me.IndoorOnlyCoolingCheck
    End Function

    ''' <summary>配管に関するルールをすべてチェックするかどうか</summary>
    Public Function IsAllPipeRuleCheck() As Boolean
        ' True only when all three piping switches are on; turning off any one of them gives
        ' False.
        Return Me.PipingRuleCheck AndAlso Me.OutdoorPipeLengthCheck AndAlso Me.IndoorPipeDiffCheck
    End Function

End Class
