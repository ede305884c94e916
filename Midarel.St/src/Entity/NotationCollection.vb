' Defines a typed collection of DiameterNotationEntity items and the entity itself, which stores a
' diameter as millimetre and inch texts. XmlInclude on the collection registers the entity type
' for XML serialization. Sorting uses only Millimeter, compared as text, while Equals and
' GetHashCode use both strings; the = and <> operators wrap Equals with Nothing handling.
Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections
Imports VALRIVIA.Framework

Namespace Entity
    ''' <summary>
    ''' 吐出管注釈コレクション
    ''' </summary>
    ''' <remarks></remarks>
    <XmlInclude(GetType(DiameterNotationEntity))> _
    Public Class NotationCollection
        Inherits GenericCollection(Of DiameterNotationEntity)

    End Class


    ''' <summary>
    ''' 吐出管注釈
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DiameterNotationEntity
        Inherits AbstractEntity
        Implements System.IComparable
        Implements System.IComparable(Of DiameterNotationEntity)
        Implements System.IEquatable(Of DiameterNotationEntity)

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' mm
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Millimeter As String = String.Empty

        ''' <summary>
        ''' inch
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Inch As String = String.Empty

#Region "IComparable"

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' A Nothing or foreign argument falls through to ArgumentException.
            If TypeOf obj Is DiameterNotationEntity Then
                Return CompareTo(DirectCast(obj, DiameterNotationEntity))
            End If

            Throw New ArgumentException("obj")
        End Function

        ''' <summary>
        ''' 比較処理
        ''' </summary>
        ''' <param name="other"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(ByVal other As DiameterNotationEntity) As Integer Implements IComparable(Of DiameterNotationEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' String comparison, not numeric: "100" sorts before "20" because '1' precedes '2', so
            ' numeric order holds only when the texts have equal length or are padded.
            Return Me.Millimeter.CompareTo(other.Millimeter)
        End Function

#End Region

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Returns False for Nothing and other types instead of throwing.
            If Not (TypeOf obj Is DiameterNotationEntity) Then
                Return False
            End If

            Return Equals(DirectCast(obj, DiameterNotationEntity))
        End Function

        Public Overloads Function Equals(ByVal other As DiameterNotationEntity) As Boolean Implements IEquatable(Of DiameterNotationEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Both Millimeter and Inch must match under ordinal string equality.
            Return Me.Millimeter.Equals(other.Millimeter) And
                   Me.Inch.Equals(other.Inch)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Uses the same two fields as Equals, keeping equal entities on equal hashes.
            Return Me.Millimeter.GetHashCode() Xor
                   Me.Inch.GetHashCode()
        End Function

        Public Shared Operator =(ByVal x As DiameterNotationEntity, ByVal y As DiameterNotationEntity) As Boolean
            ' Nothing = Nothing is True; Nothing against an instance is False on either side.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As DiameterNotationEntity, ByVal y As DiameterNotationEntity) As Boolean
            ' Defined as the negation of =, so the two operators always agree.
            Return Not (x = y)
        End Operator

#End Region

    End Class

End Namespace
