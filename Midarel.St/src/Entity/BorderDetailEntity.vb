' Holds the colour name and visibility of one border edge, with a Pen built from the colour on
' each read. Equality and hashing use both stored values, and the DefaultValue attributes mark
' "Black" and False as the values a serializer may omit.
Imports System.ComponentModel
Imports VALRIVIA.Framework

Namespace Entity

    ''' <summary>
    ''' 枠線詳細
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BorderDetailEntity
        Inherits AbstractEntity
        Implements IEquatable(Of BorderDetailEntity)

        ''' <summary>
        ''' 色名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue("Black")> _
        Public Property ColorName As String = "Black"

        ''' <summary>
        ''' ペン
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Pen As Pen
            Get
                Dim converter As New ColorConverter
                ' Converts the colour name and returns a new Pen each time, so the caller owns the
                ' returned object.
                Return New Pen(DirectCast(converter.ConvertFrom(_ColorName), Color))
            End Get
        End Property

        ''' <summary>
        ''' 枠線表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DefaultValue(False)> _
        Public Property Visible As Boolean = False

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

#Region "IEquatable"

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast yields Nothing for Nothing or any other type, and the typed Equals then
            ' returns False.
            Return Equals(TryCast(obj, BorderDetailEntity))
        End Function

        Public Overloads Function Equals(ByVal other As BorderDetailEntity) As Boolean Implements IEquatable(Of BorderDetailEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Two edges are Equal only when both ColorName, compared ordinally, and Visible match.
            Return Me.ColorName.Equals(other.ColorName) And
                   Me.Visible.Equals(other.Visible)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Hashes the same two fields that Equals compares, keeping Equal edges on equal
            ' hashes.
            Return Me.ColorName.GetHashCode() Xor
                   Me.Visible.GetHashCode()
        End Function

#End Region
    End Class
End Namespace
