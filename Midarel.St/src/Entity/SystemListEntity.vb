' Represents one row of an outdoor unit system list: row number, refrigerant cycle and capacity
' names, horsepower, outdoor and indoor unit counts, connection rate text, additional refrigerant
' and per-size pipe lengths. Pipe lengths enter only through the three Add methods, each of which
' passes one length to Pipes.Add in its own slot and zeros for the other two. Rows sort by No,
' while Equals and GetHashCode take in every stored member including the Pipes dictionary. The =
' and <> operators wrap Equals and treat two Nothing operands as equal.
Imports VALRIVIA.Framework

Namespace Entity
    ''' <summary>
    ''' システムリスト_室外機(単体+組合せを1システムとカウント)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SystemListEntity
        Inherits AbstractEntity
        Implements System.IComparable
        Implements System.IComparable(Of SystemListEntity)
        Implements System.IEquatable(Of SystemListEntity)


        ''' <summary>
        ''' No
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property No As Integer

        ''' <summary>
        ''' 冷媒系統名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RefrigerantCycleName As String = String.Empty

        ''' <summary>
        ''' 機種(容量)名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CapacityName As String = String.Empty

        ''' <summary>
        ''' 馬力数
        ''' </summary>
        ''' <remarks></remarks>
        Public Property HorsePower As Double

        ''' <summary>
        ''' 同時台数
        ''' </summary>
        ''' <remarks></remarks>
        Public Property OutdoorQuantity As Integer

        ''' <summary>
        ''' 室内機台数
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IndoorQuantity As Integer

        ''' <summary>
        ''' 接続率(%)
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ConnectedRateParcent As String

        ''' <summary>
        ''' 配管長
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Pipes As New TotalPipeDictionary()


        ''' <summary>
        ''' 追加冷媒量
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AdditionalRefrigerant As Double

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' ガス管配管長を追加
        ''' </summary>
        ''' <param name="size">サイズ</param>
        ''' <param name="length">長さ</param>
        ''' <remarks></remarks>
        Public Sub AddGasPipeLength(ByVal size As Double, ByVal length As Double)
            ' Gas length goes in the first of the three length slots of Pipes.Add, so size 12.7
            ' with length 5 becomes (12.7, 5, 0, 0); how repeated sizes are combined is decided by
            ' TotalPipeDictionary.Add.
            Me.Pipes.Add(size, length, 0.0, 0.0)
        End Sub

        ''' <summary>
        ''' 液管配管長を追加
        ''' </summary>
        ''' <param name="size">サイズ</param>
        ''' <param name="length">長さ</param>
        ''' <remarks></remarks>
        Public Sub AddLiquidPipeLength(ByVal size As Double, ByVal length As Double)
            ' Liquid length occupies the second slot, so (9.52, 3) is passed as (9.52, 0, 3, 0).
            Me.Pipes.Add(size, 0.0, length, 0.0)
        End Sub

        ''' <summary>
        ''' 吐出管配管長を追加
        ''' </summary>
        ''' <param name="size">サイズ</param>
        ''' <param name="length">長さ</param>
        ''' <remarks></remarks>
        Public Sub AddDischargePipeLength(ByVal size As Double, ByVal length As Double)
            ' Discharge length takes the third slot: (15.88, 2) becomes (15.88, 0, 0, 2).
            Me.Pipes.Add(size, 0.0, 0.0, length)
        End Sub

#Region "IComparable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Any argument that is not a SystemListEntity, including Nothing, raises
            ' ArgumentException.
            If TypeOf obj Is SystemListEntity Then
                Return CompareTo(DirectCast(obj, SystemListEntity))
            End If

            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As SystemListEntity) As Integer Implements IComparable(Of SystemListEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Ordering is by No only, so rows with equal No compare as 0 even when all other data
            ' differs.
            Return Me.No.CompareTo(other.No)
        End Function
#End Region

#Region "IEquatable"
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing and other types are unequal rather than an error.
            If Not TypeOf (obj) Is SystemListEntity Then
                Return False
            End If

            Return Me.Equals(DirectCast(obj, SystemListEntity))
        End Function

        Public Overloads Function Equals(ByVal other As SystemListEntity) As Boolean Implements IEquatable(Of SystemListEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' ConnectedRateParcent has no initializer and may be Nothing, so it is compared with
            ' the shared String.Equals, which handles Nothing on either side; the other strings
            ' use instance Equals, and Pipes relies on TotalPipeDictionary's own Equals.
            Return (Me.No.Equals(Other.No)) And
                   (Me.RefrigerantCycleName.Equals(Other.RefrigerantCycleName)) And
                   (Me.CapacityName.Equals(Other.CapacityName)) And
                   (Me.HorsePower.Equals(Other.HorsePower)) And
                   (Me.OutdoorQuantity.Equals(Other.OutdoorQuantity)) And
                   (Me.IndoorQuantity.Equals(Other.IndoorQuantity)) And
                   (String.Equals(Me.ConnectedRateParcent, Other.ConnectedRateParcent)) And
                   (Me.AdditionalRefrigerant.Equals(Other.AdditionalRefrigerant)) And
                   (Me.Pipes.Equals(Other.Pipes))

        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Hashes every member that Equals compares; a Nothing or empty ConnectedRateParcent
            ' contributes 0, so those two rows hash alike even though String.Equals treats Nothing
            ' and "" as different.
            Return (Me.No.GetHashCode()) Xor
            (Me.RefrigerantCycleName.GetHashCode()) Xor
            (Me.CapacityName.GetHashCode()) Xor
            (Me.HorsePower.GetHashCode()) Xor
            (Me.OutdoorQuantity.GetHashCode()) Xor
            (Me.IndoorQuantity.GetHashCode()) Xor
            (If(String.IsNullOrEmpty(Me.ConnectedRateParcent), 0, Me.ConnectedRateParcent.GetHashCode())) Xor
            (Me.AdditionalRefrigerant.GetHashCode()) Xor
            (Me.Pipes.GetHashCode())

        End Function
        Public Shared Operator =(ByVal x As SystemListEntity, ByVal y As SystemListEntity) As Boolean
            ' A Nothing left operand equals only Nothing; otherwise Equals decides, returning
            ' False for a Nothing right operand.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As SystemListEntity, ByVal y As SystemListEntity) As Boolean
            ' Negates = so both operators stay consistent.
            Return Not (x = y)
        End Operator
#End Region

    End Class
End Namespace
