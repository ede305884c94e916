' Holds the aggregated T-shape count and additional refrigerant total for the outdoor units as
' read-only values. The constructor is private, so instances come only from the nested Builder.
' Callers set or accumulate TShapeCount and AdditionalRefrigerant on the builder and then call
' Build, which copies the current values into a new result. Changing the builder afterwards does
' not affect results already built.
Namespace Calculater
    ''' <summary>
    ''' 室外ユニットの集計情報を表す識別子です。
    ''' </summary>
    Public Class OutdoorAggregateResult
        Private _tshapeCount As Integer
        Private _additionalRefrigerant As Double

        Private Sub New(ByVal tshapeCount As Integer, ByVal additionalRefrigerant As Double)
            _tshapeCount = tshapeCount
            _additionalRefrigerant = additionalRefrigerant
        End Sub

        ''' <summary>
        ''' Tシェイプの数を取得します。
        ''' </summary>
        Public ReadOnly Property TShapeCount As Integer
            Get
                Return _tshapeCount
            End Get
        End Property

        ''' <summary>
        ''' 追加冷媒量の合計を取得します。
        ''' </summary>
        Public ReadOnly Property AdditionalRefrigerant As Double
            Get
                Return _additionalRefrigerant
            End Get
        End Property

#Region " Builder "
        ''' <summary>
        ''' OutdoorAggregateResult を生成するためのビルダークラスです。
        ''' </summary>
        Public Class Builder
#Region " field "
            ''' <summary>
            ''' Both start at zero, so a builder with nothing added builds a result of 0 and 0.0;
            ''' the read-write properties allow += accumulation.
            ''' </summary>
            Private _TShapeCount As Integer
            Private _AdditionalRefrigerant As Double
#End Region

#Region " constructor "
            ''' <summary>
            ''' インスタンスを新規に作成します。
            ''' </summary>
            Public Sub New()
            End Sub
#End Region

#Region " property "
            ''' <summary>
            ''' Tシェイプの数を取得または設定します。
            ''' </summary>
            Public Property TShapeCount As Integer
                Get
                    Return _TShapeCount
                End Get
                Set(value As Integer)
                    _TShapeCount = value
                End Set
            End Property

            ''' <summary>
            ''' 追加冷媒量の合計を設定します。
            ''' </summary>
            Public Property AdditionalRefrigerant As Double
                Get
                    Return _AdditionalRefrigerant
                End Get
                Set(value As Double)
                    _AdditionalRefrigerant = value
                End Set
            End Property
#End Region

#Region " public member "
            ''' <summary>
            ''' OutdoorAggregateResult を生成します。
            ''' </summary>
            Public Function Build() As OutdoorAggregateResult
                ' Can be called repeatedly; each call captures the builder's values at that
                ' moment.
                Return New OutdoorAggregateResult(TShapeCount, AdditionalRefrigerant)
            End Function
#End Region
        End Class
#End Region

    End Class
End Namespace
