' Maps temperatures to coefficients: each CorrespondenceData holds a Temperature threshold and a
' Value, and CorrespondenceDataCollection.GetValue picks the coefficient for a given temperature,
' falling back to 1 when no threshold applies. Items order themselves by Temperature alone, while
' equality and hashing use both Temperature and Value. Both properties map to XML attributes of
' the same names.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework

Namespace Entity

    ''' <summary>
    ''' 対応データコレクション
    ''' </summary>
    Public Class CorrespondenceDataCollection
        Inherits GenericCollection(Of CorrespondenceData)

        ''' <summary>
        ''' Returned by GetValue when the collection is empty or every threshold lies above the
        ''' requested temperature.
        ''' </summary>
        Private Const DefaultValue As Double = 1

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' 係数の取得
        ''' </summary>
        ''' <param name="temperature">温度</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValue(ByVal temperature As Double) As Double
            ' Scans every item in collection order and keeps the last one whose Temperature is at
            ' or below the input, so the result relies on items being in ascending Temperature;
            ' with (0, 0.8), (10, 0.9), (20, 1.05), an input of 15 yields 0.9, 20 yields 1.05 and
            ' -5 yields the default 1.
            Dim value As Double = DefaultValue
            For Each item As CorrespondenceData In Me
                If item.Temperature <= temperature Then
                    ' Later matches overwrite earlier ones; there is no early exit from the loop.
                    value = item.Value
                End If
            Next

            Return value
        End Function


    End Class

    ''' <summary>
    ''' 対応データのエンティティ
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CorrespondenceData
        Inherits AbstractEntity
        Implements IComparable
        Implements IComparable(Of CorrespondenceData)
        Implements IEquatable(Of CorrespondenceData)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' 温度
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute("Temperature")> _
        Public Property Temperature As Double

        ''' <summary>
        ''' 値
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <XmlAttribute("Value")> _
        Public Property Value As Double

#Region "IComparable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing fails this TypeOf check too, so CompareTo with Nothing passed as Object
            ' throws ArgumentException.
            If Not (TypeOf obj Is CorrespondenceData) Then
                Throw New ArgumentException("obj")
            End If

            Return CompareTo(DirectCast(obj, CorrespondenceData))
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As CorrespondenceData) As Integer Implements IComparable(Of CorrespondenceData).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Orders by Temperature only; two items with equal Temperature and different Value
            ' compare as 0 but are not Equal.
            Return Me.Temperature.CompareTo(other.Temperature)
        End Function

#End Region

#Region "IEquatable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is CorrespondenceData) Then
                Return False
            End If

            Return Equals(DirectCast(obj, CorrespondenceData))
        End Function

        Public Overloads Function Equals(ByVal other As CorrespondenceData) As Boolean Implements IEquatable(Of CorrespondenceData).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Both Temperature and Value must match exactly as Double values.
            Return Me.Temperature.Equals(other.Temperature) And Me.Value.Equals(other.Value)
        End Function

        ''' <summary>
        ''' ハッシュ生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            Return Me.Temperature.GetHashCode() Xor Me.Value.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As CorrespondenceData, ByVal y As CorrespondenceData) As Boolean
            ' Handles Nothing on the left; Nothing on the right reaches Equals and gives False.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As CorrespondenceData, ByVal y As CorrespondenceData) As Boolean
            Return Not (x = y)
        End Operator

#End Region
    End Class
End Namespace
