' Holds a piping specification as a key, a type string and an ordered list of string parameters,
' with cloning and value equality.
Namespace Entity
    ''' <summary>配管仕様</summary>
    Public Class ManufactureSetting
        Implements ICloneable

        Implements IEquatable(Of ManufactureSetting)

        ''' <summary>
        ''' These start as empty strings instead of Nothing, matching the DefaultValue attributes
        ''' and letting Equals and GetHashCode call methods on them.
        ''' </summary>
        Private _key As String = String.Empty
        Private _type As String = String.Empty
        Private _parameter As New List(Of String)

        <System.ComponentModel.DefaultValue("")> _
        Public Property Key() As String
            Get
                Return _key
            End Get
            Set(ByVal value As String)
                _key = value
            End Set
        End Property

        <System.ComponentModel.DefaultValue("")> _
        Public Property Type() As String
            Get
                Return _type
            End Get
            Set(ByVal value As String)
                _type = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItem(GetType(String))> _
        Public ReadOnly Property Parameter() As List(Of String)
            Get
                Return _parameter
            End Get
        End Property

        ''' <summary>クローン生成</summary>
        ''' <returns></returns>
        Public Function Clone() As ManufactureSetting
            ' Calls the private ICloneable implementation and casts its result, giving callers a
            ' typed Clone.
            Return DirectCast((Me.CloneableClone), ManufactureSetting)
        End Function

        ''' <summary>コピーコンストラクタ</summary>
        ''' <returns></returns>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim clonePrice As New ManufactureSetting() With _
            {
                  .Key = _key _
                , .Type = _type
            }
            ' Copies the strings into the clone's own list, so adding or removing parameters on
            ' the clone leaves the original's list unchanged.
            clonePrice.Parameter.AddRange(_parameter)
            Return clonePrice
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Me.Equals(TryCast(obj, ManufactureSetting))
        End Function

        Public Overloads Function Equals(ByVal other As ManufactureSetting) As Boolean Implements IEquatable(Of ManufactureSetting).Equals
            If (other Is Nothing) Then
                Return False
            End If

            If (Me.Parameter.Count <> other.Parameter.Count) Then
                Return False
            End If

            ' Parameters are compared position by position, so the same values in a different
            ' order are not equal.
            For i As Integer = 0 To Me.Parameter.Count - 1
                If (Me.Parameter(i) <> other.Parameter(i)) Then
                    Return False
                End If
            Next

            Return _
                Me.Key.Equals(other.Key) And _
                Me.Type.Equals(other.Type)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Dim parameterHash As Integer = 0
            ' XOR makes this hash ignore order and cancels out pairs of equal values. For example,
            ' parameters a, a hash to 0 just like an empty list, so such lists collide in
            ' hash-based collections while Equals still tells them apart.
            For Each value As String In Me.Parameter
                parameterHash = parameterHash Xor value.GetHashCode
            Next

            Return _
                Me.Key.GetHashCode Xor _
                Me.Type.GetHashCode Xor _
                parameterHash
        End Function
    End Class
End Namespace
