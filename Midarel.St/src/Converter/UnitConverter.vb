' Converts stored values when display units change. UnitConverter snapshots the seven unit
' settings of the view options at construction, while each Current property reads the view live,
' so IsChanged compares the snapshot with the present view. The required order is: construct the
' converter, write the new units into the view, then call ConvertAll. ConvertAll acts only on a
' temperature change. It converts through a TemperatureConverter sharing the same Settings and
' EquipmentEntity, then re-selects automatically chosen indoor and outdoor models.
' UnitChangedEventArgs carries a UnitConverter to event handlers.
Imports Midarel.Entity

Namespace Converter
    ''' <summary>
    ''' 単位変換イベント用引数
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UnitChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only in the constructor, which rejects Nothing, so Converter never returns Nothing.
        ''' </summary>
        Private _converter As UnitConverter

        Public ReadOnly Property Converter As UnitConverter
            Get
                Return Me._converter
            End Get
        End Property

        Sub New(ByVal converter As UnitConverter)
            If converter Is Nothing Then
                Throw New ArgumentNullException("converter")
            End If
            Me._converter = converter
        End Sub

    End Class

    ''' <summary>
    ''' 内部処理用の変換クラス基底クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class AbstractConverter

        ''' <summary>
        ''' Settings and equipment are stored as passed, with no null check, and subclasses read and
        ''' modify the settings through these properties.
        ''' </summary>
        Private _settings As Settings

        ''' <summary>
        ''' Settingオブジェクトを返します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected ReadOnly Property Settings As Settings
            Get
                Return Me._settings
            End Get
        End Property

        Private _equipment As EquipmentEntity

        ''' <summary>
        ''' 機器Entityを返します。
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected ReadOnly Property Equipment As EquipmentEntity
            Get
                Return Me._equipment
            End Get
        End Property


        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            Me._settings = settings
            Me._equipment = equipment
        End Sub

    End Class

    ''' <summary>
    ''' 単位変換処理（温度・能力・冷媒配管長さ関連）
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UnitConverter
        Inherits AbstractConverter

        ''' <summary>
        ''' Filled only by Backup from the constructor and never reassigned, so these fields
        ''' describe the units as they were when the converter was created.
        ''' </summary>
        Private _beforeTemperatureUnit As TemperatureUnits
        Private _beforeDiameterUnit As DiameterUnits
        Private _beforeGravityUnit As GravityUnits
        Private _beforeCapacityUnit As CapacityUnits
        Private _beforeCaloricUnit As CaloricUnits
        Private _beforeLengthUnit As LengthUnits
        Private _beforePowerUnit As PowerUnits

        ''' <summary>
        ''' 単位変換前の温度単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeTemperatureUnit As TemperatureUnits
            Get
                Return Me._beforeTemperatureUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の温度単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentTemperatureUnit As TemperatureUnits
            Get
                ' Read from the view on every access, so this reflects any unit change made after
                ' construction.
                Return Me.Settings.OptionSetting.View.TemperatureUnit
            End Get
        End Property

        ''' <summary>
        ''' 単位変換前の冷媒配管長さ単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeDiameterUnit As DiameterUnits
            Get
                Return Me._beforeDiameterUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の冷媒配管長さ単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentDiameterUnit As DiameterUnits
            Get
                Return Me.Settings.OptionSetting.View.DiameterUnit
            End Get
        End Property

        ''' <summary>
        ''' 単位変換前の機器重量単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeGravityUnit As GravityUnits
            Get
                Return Me._beforeGravityUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の機器重量単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentGravityUnit As GravityUnits
            Get
                Return Me.Settings.OptionSetting.View.GravityUnit
            End Get
        End Property

        ''' <summary>
        ''' 単位変換前の能力単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeCapacityUnit As CapacityUnits
            Get
                Return Me._beforeCapacityUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の能力単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentCapacityUnit As CapacityUnits
            Get
                Return Me.Settings.OptionSetting.View.CapacityUnit
            End Get
        End Property

        ''' <summary>
        ''' 単位変換前の熱量単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeCaloricUnit As CaloricUnits
            Get
                Return Me._beforeCaloricUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の熱量単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentCaloricUnit As CaloricUnits
            Get
                Return Me.Settings.OptionSetting.View.CaloricUnit
            End Get
        End Property

        ''' <summary>
        ''' 単位変換前の長さ単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforeLengthUnit As LengthUnits
            Get
                Return Me._beforeLengthUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の長さ単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentLengthUnit As LengthUnits
            Get
                Return Me.Settings.OptionSetting.View.LengthUnit
            End Get
        End Property
        ''' <summary>
        ''' 単位変換前の電力単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property BeforePowerUnit As PowerUnits
            Get
                Return Me._beforePowerUnit
            End Get
        End Property

        ''' <summary>
        ''' 現在の電力単位
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CurrentPowerUnit As PowerUnits
            Get
                Return Me.Settings.OptionSetting.View.PowerUnit
            End Get
        End Property


        '----------------------------------------------------------------
        ' コンストラクタ	[in]settings	設定オブジェクト
        '----------------------------------------------------------------
        Public Sub New(ByVal settings As Settings, ByVal equipment As EquipmentEntity)
            MyBase.New(settings, equipment)

            ' The snapshot is taken here. If the converter is created after the new units are
            ' written, Before and Current already match, so IsChanged returns False and ConvertAll
            ' does nothing.
            Me.Backup(settings.OptionSetting.View)
        End Sub


        ''' <summary>
        ''' 現在の単位設定を退避する
        ''' </summary>
        ''' <param name="view"></param>
        ''' <remarks></remarks>
        Private Sub Backup(ByVal view As ViewOptionEntity)
            ' Copies all seven units, matching the seven comparisons in IsChanged; adding a unit
            ' kind needs a field here, a Before/Current property pair and a term there.
            Me._beforeTemperatureUnit = view.TemperatureUnit
            Me._beforeDiameterUnit = view.DiameterUnit
            Me._beforeGravityUnit = view.GravityUnit
            Me._beforeCapacityUnit = view.CapacityUnit
            Me._beforeCaloricUnit = view.CaloricUnit
            Me._beforeLengthUnit = view.LengthUnit
            Me._beforePowerUnit = view.PowerUnit
        End Sub

        ''' <summary>
        ''' 単位に変更があるか
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsChanged() As Boolean

            ' True when any of the seven units differs from its snapshot, stopping at the first
            ' difference. For example, changing only the length unit gives True, though ConvertAll
            ' converts nothing for it.
            Return Me.BeforeTemperatureUnit <> CurrentTemperatureUnit OrElse _
                    Me.BeforeDiameterUnit <> CurrentDiameterUnit OrElse _
                    Me.BeforeGravityUnit <> CurrentGravityUnit OrElse _
                    Me.BeforeCapacityUnit <> CurrentCapacityUnit OrElse _
                    Me.BeforeCaloricUnit <> CurrentCaloricUnit OrElse _
                    Me.BeforeLengthUnit <> CurrentLengthUnit OrElse _
                    Me.BeforePowerUnit <> CurrentPowerUnit
        End Function

        Public Sub ConvertAll()
            ' view.TemperatureUnit below is the same value as CurrentTemperatureUnit.
            Dim view As ViewOptionEntity = Me.Settings.OptionSetting.View

            '温度変更
            If Me._beforeTemperatureUnit <> Me.CurrentTemperatureUnit Then
                Dim tConverter As New TemperatureConverter(Me.Settings, Me.Equipment)
                ' Converts from the snapshot unit to the unit now in the view; for example, a
                ' Celsius snapshot with a Fahrenheit view turns every stored temperature into
                ' Fahrenheit.
                tConverter.ConvertAll(Me._beforeTemperatureUnit, view.TemperatureUnit)

                ' 能力型式更新
                ChangeIndoorModel() ' 室内
                ChangeOutdoorModel() ' 室外
            End If

        End Sub

        ''' <summary>
        ''' 指定された値を温度単位変換する
        ''' </summary>
        ''' <param name="value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ConvertTemperature(ByVal value As Double) As Double
            ' Converts a single value from the snapshot unit to the current unit, with the same
            ' one-decimal rounding as the bulk conversion.
            Return TemperatureConverter.ConvertValue(value, Me.BeforeTemperatureUnit, Me.CurrentTemperatureUnit)
        End Function

        ''' <summary>
        ''' 室内機機種更新処理
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ChangeIndoorModel()
            For Each indoor In Me.Settings.ZoneSetting.GetIndoorList(True)
                ' Only units flagged CapacityAuto are re-selected, and manually chosen models keep
                ' their capacity number.
                If (indoor.CapacityAuto) Then

                    Dim detail As New Entity.IndoorDetails(indoor, Me.Settings, Me.Equipment)

                    ' 最大能力のモデルを取得する
                    Dim capacity As IndoorCapacity = detail.GetRequestCapacity()
                    ' When GetRequestCapacity returns Nothing, the current capacity number is
                    ' kept.
                    If Not capacity Is Nothing Then
                        detail.CapacityNo = capacity.No
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' 室外機機種更新処理
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ChangeOutdoorModel()
            For Each outdoor As OutdoorSetting In Me.Settings.OutdoorSettings
                ' Only CapacityAuto outdoor units are touched.
                If (outdoor.CapacityAuto) Then

                    Dim detail As New Entity.OutdoorDetails(outdoor, Me.Settings, Me.Equipment)
                    ' Saved before UpdateSelectedCapacity may change it, so that it can be put
                    ' back.
                    Dim capacityNo As Integer = detail.CapacityNo
                    ' Any result other than OK puts back the number saved just before, so
                    ' only an OK result leaves a newly picked outdoor model.
                    If detail.UpdateSelectedCapacity() <> ConnectingResult.OK Then
                        detail.CapacityNo = capacityNo '更新不要の場合は復旧する
                    End If
                End If
            Next
        End Sub


    End Class

End Namespace
