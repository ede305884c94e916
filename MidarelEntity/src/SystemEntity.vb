Imports VALRIVIA.Framework

''' <summary>
''' 物件 (システム全体) の情報と設計条件です。
''' </summary>
Public Class SystemEntity
    Inherits AbstractEntity
    Implements ICloneable

    ''' <summary>物件No.</summary>
    Public Property PropertyNo() As String = String.Empty

    ''' <summary>物件名</summary>
    Public Property PropertyName() As String = String.Empty

    ''' <summary>建物名</summary>
    Public Property Building() As String = String.Empty

    ''' <summary>住所</summary>
    Public Property Address() As String = String.Empty

    ''' <summary>お客様名</summary>
    Public Property CustomerName() As String = String.Empty

    ''' <summary>ご担当者名</summary>
    Public Property ContactName() As String = String.Empty

    ''' <summary>施工業者名</summary>
    Public Property InstallerName() As String = String.Empty

    ''' <summary>担当者</summary>
    Public Property PersonInCharge() As String = String.Empty

    ''' <summary>据付日</summary>
    Public Property InstallDate() As Date = Date.Today

    ''' <summary>試運転日</summary>
    Public Property CommissioningDate() As Date = Date.Today

    ''' <summary>備考</summary>
    Public Property Comments() As String = String.Empty

    ''' <summary>版数</summary>
    Public Property Version() As String = String.Empty

    ''' <summary>システム選定方法</summary>
    Public Property SystemSelection() As SystemSelection = Midarel.SystemSelection.SystemSelectMode

    ''' <summary>室外冷房温度</summary>
    Public Property CoolingTemperature() As Decimal?

    ''' <summary>室外暖房温度</summary>
    Public Property HeatingTemperature() As Decimal?

    ''' <summary>共通の分岐から室内機までの配管長</summary>
    Public Property CommonPipeToBranch() As PipeLengthEntity = New PipeLengthEntity

    ''' <summary>共通の室内機間の高低差</summary>
    Public Property CommonHeightBetweenIndoor() As Double

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As SystemEntity
        ' Shadows hides the base Clone only for calls made through a SystemEntity reference; a
        ' call through an AbstractEntity reference still reaches the base member. The strings,
        ' dates and numbers need no further copy, since strings are immutable and the others are
        ' value types.
        Dim result As SystemEntity = DirectCast(Me.ShallowClone, SystemEntity)
        ' Gives the copy its own PipeLengthEntity, so editing the copy's pipe lengths leaves this
        ' object unchanged; this throws NullReferenceException if CommonPipeToBranch was set to
        ' Nothing.
        result.CommonPipeToBranch = Me.CommonPipeToBranch.Clone()
        Return result
    End Function

    ''' <summary>
    ''' Kept private so the typed Clone is the public one; code holding only an ICloneable still
    ''' gets the same copy, with its separate CommonPipeToBranch.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

End Class
