' Holds a set of design estimate values (fan speed, cooling and heating figures, room humidity,
' pipe lengths, height differences and remote controller count) as a value object compared field
' by field. The values are supplied through the constructor, usually by the nested Builder, which
' collects them as settable properties and passes them on in constructor order. Equals,
' GetHashCode and the = and <> operators agree with one another, so instances holding the same ten
' values compare equal and give equal hash codes.
Imports VALRIVIA.Framework

Namespace Sheets

    ''' <summary>設計仮計算値を保持するクラス</summary>
    Public Class EstimateValue
        Inherits AbstractEntity
        Implements IEquatable(Of EstimateValue)

        Private ReadOnly _fanSpeed As FanSpeedType

        Private ReadOnly _coolingDry As Double

        Private ReadOnly _coolingWet As Double

        Private ReadOnly _roomHumidity As Double

        Private ReadOnly _heatingWet As Double

        Public _equivalentLength As Double
        Public _actualLength As Double
        Private ReadOnly _heightDiff As Double
        Public _heightBetweenIndoor As Double

        ''' <summary>ファンスピードを取得します。</summary>
        Public ReadOnly Property FanSpeed As FanSpeedType
            Get
                Return _fanSpeed
            End Get
        End Property

        ''' <summary>冷房デグリーディを取得します。</summary>
        Public ReadOnly Property CoolingDry As Double
            Get
                Return _coolingDry
            End Get
        End Property

        ''' <summary>冷房デグリーディー１つあたりのΔU没(外気条件毎に作成)を取得します。</summary>
        Public ReadOnly Property CoolingWet As Double
            Get
                Return _coolingWet
            End Get
        End Property

        ''' <summary>室内湿度を取得します(室内外温度差を外気温度ライン、湿度ラインで設定)</summary>
        Public ReadOnly Property RoomHumidity() As Double
            Get
                Return _roomHumidity
            End Get
        End Property

        ''' <summary>暖房デグリーディー１つあたりのΔU没(外気条件毎に作成)を取得します。</summary>
        Public ReadOnly Property HeatingWet As Double
            Get
                Return _heatingWet
            End Get
        End Property

        Public ReadOnly Property EquivalentLength As Double
            Get
                Return _equivalentLength
            End Get
        End Property

        ''' <summary>配管実長を取得します。</summary>
        Public ReadOnly Property ActualLength As Double
            Get
                Return _actualLength
            End Get
        End Property

        Public ReadOnly Property HeightDiff As Double
            Get
                Return _heightDiff
            End Get
        End Property

        Public ReadOnly Property HeightBetweenIndoor As Double
            Get
                Return _heightBetweenIndoor
            End Get
        End Property

        Private ReadOnly _remoteController As Integer

        ''' <summary>リモコン台数を取得します。</summary>
        Public ReadOnly Property RemoteController As Integer
            Get
                Return _remoteController
            End Get
        End Property

        ''' <summary>
        ''' Arguments are positional and mostly Double, so the order Builder.Build uses must be
        ''' kept; the fifth argument is stored as the value HeatingWet returns.
        ''' </summary>
        Public Sub New(
                ByVal fanSpeed As FanSpeedType, ByVal coolingDry As Double, ByVal coolingWet As Double,
                ByVal roomHumidity As Double,
                ByVal heatingDry As Double,
                ByVal equivalentLength As Double, ByVal actualLength As Double, ByVal heightDiff As Double,
                ByVal heightBetweenIndoor As Double,
                ByVal remoteController As Integer)

            Me._fanSpeed = fanSpeed
            Me._coolingDry = coolingDry
            Me._coolingWet = coolingWet
            Me._roomHumidity = roomHumidity
            Me._heatingWet = heatingDry
            Me._equivalentLength = equivalentLength
            Me._actualLength = actualLength
            Me._heightDiff = heightDiff
            Me._heightBetweenIndoor = heightBetweenIndoor
            Me._remoteController = remoteController
        End Sub

        ''' <summary>オブジェクトが等しいかどうかを判定します。</summary>
        ''' <param name="obj"></param>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Anything that is not an EstimateValue, including Nothing, is unequal; otherwise the
            ' typed overload decides.
            If Not (TypeOf obj Is EstimateValue) Then Return False
            Return Me.Equals(DirectCast(obj, EstimateValue))
        End Function

        ''' <summary>オブジェクトが等しいかどうかを判定します。</summary>
        ''' <param name="other"></param>
        Public Overloads Function Equals(ByVal other As EstimateValue) As Boolean Implements IEquatable(Of EstimateValue).Equals
            If other Is Nothing Then Return False

            ' Non-short-circuit And compares every field even after a mismatch. Double.Equals
            ' treats two NaN values as equal, unlike the = operator on Double, so a NaN field
            ' still matches itself here.
            Return Me.FanSpeed.Equals(other.FanSpeed) _
            And Me.CoolingDry.Equals(other.CoolingDry) _
            And Me.CoolingWet.Equals(other.CoolingWet) _
            And Me.RoomHumidity.Equals(other.RoomHumidity) _
            And Me.HeatingWet.Equals(other.HeatingWet) _
            And Me.EquivalentLength.Equals(other.EquivalentLength) _
            And Me.ActualLength.Equals(other.ActualLength) _
            And Me.HeightDiff.Equals(other.HeightDiff) _
            And Me.HeightBetweenIndoor.Equals(other.HeightBetweenIndoor) _
            And Me.RemoteController.Equals(other.RemoteController)
        End Function

        ''' <summary>ハッシュ値を取得します。</summary>
        Public Overrides Function GetHashCode() As Integer
            ' XOR of the field hashes. Equal instances always hash alike because each part comes
            ' from a value Equals compares. XOR ignores order, so CoolingDry 1 with CoolingWet 2
            ' and CoolingDry 2 with CoolingWet 1 give the same hash.
            Return Me.FanSpeed.GetHashCode() _
            Xor Me.CoolingDry.GetHashCode() _
            Xor Me.CoolingWet.GetHashCode() _
            Xor Me.RoomHumidity.GetHashCode() _
            Xor Me.HeatingWet.GetHashCode() _
            Xor Me.EquivalentLength.GetHashCode() _
            Xor Me.ActualLength.GetHashCode() _
            Xor Me.HeightDiff.GetHashCode() _
            Xor Me.HeightBetweenIndoor.GetHashCode() _
            Xor Me.RemoteController.GetHashCode()
        End Function

        ''' <summary>
        ''' Two Nothing operands are equal and Nothing against an instance is not; otherwise the
        ''' typed Equals decides. ReferenceEquals keeps this operator from calling itself.
        ''' </summary>
        Public Shared Operator =(ByVal x As EstimateValue, ByVal y As EstimateValue) As Boolean
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' Defined as the negation of =, so the same Nothing rules apply.
        ''' </summary>
        Public Shared Operator <>(ByVal x As EstimateValue, ByVal y As EstimateValue) As Boolean
            Return Not (x = y)
        End Operator

        ''' <summary>設計仮計算値クラスのビルダークラス</summary>
        Public Class Builder
            ''' <summary>
            ''' Properties left unset stay at 0, or the enum's zero value for FanSpeed, and go into
            ''' the estimate as those values.
            ''' </summary>
            Public Property FanSpeed As FanSpeedType

            Public Property CoolingDry As Double

            Public Property CoolingWet As Double

            Public Property RoomHumidity As Double

            Public Property HeatingWet As Double

            Public Property EquivalentLength As Double

            Public Property ActualLength As Double

            Public Property HeightDiff As Double

            Public Property HeightBetweenIndoor As Double

            Public Property RemoteController As Integer

            ''' <summary>設計仮計算値クラスを構築します。</summary>
            Public Function Build() As EstimateValue
                ' Each call creates a new instance from the current properties, so the builder can
                ' be changed and built again.
                Return New EstimateValue(Me.FanSpeed, Me.CoolingDry, Me.CoolingWet,
                                         Me.RoomHumidity, Me.HeatingWet, Me.EquivalentLength, Me.ActualLength,
                                         Me.HeightDiff, Me.HeightBetweenIndoor, Me.RemoteController)
            End Function

        End Class

    End Class

End Namespace
