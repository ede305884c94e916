' Represents one line of a totals list: a key and product category that identify the item, a model
' name and a mutable quantity. Ordering uses category and then key, while equality and hashing use
' all four values. The = and <> operators delegate to that equality. TotalCollection matches these
' entities by key and category or by model name, and raises Quantity during merges.
Imports VALRIVIA.Framework

Namespace Entity

    Public Class TotalEntity
        Inherits VALRIVIA.Framework.AbstractEntity
        Implements IComparable, IComparable(Of TotalEntity), IEquatable(Of TotalEntity)

        ''' <summary>
        ''' Chains to the model-name constructor with an empty string, so this form starts with an
        ''' empty ModelName and Quantity 0.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal category As ProductCategory)
            Me.New(String.Empty)
            _key = key
            _category = category
        End Sub

        ''' <summary>
        ''' In this form Category keeps its type's default value.
        ''' </summary>
        Public Sub New(ByVal modelName As String)
            _key = String.Empty
            _quantity = 0
            _modelName = modelName
        End Sub


        ''' <summary>
        ''' Key
        ''' </summary>
        ''' <remarks></remarks>
        Private _key As String

        ''' <summary>
        ''' Gets or sets the value of key.
        ''' </summary>
        ''' <value>Value of key.</value>
        ''' <remarks></remarks>
        Public Property Key As String
            Get
                Return Me._key
            End Get
            Set(ByVal value As String)
                Me._key = value
            End Set
        End Property

        ''' <summary>
        ''' Category
        ''' </summary>
        ''' <remarks></remarks>
        Private _category As ProductCategory

        ''' <summary>
        ''' Gets or sets the value of category.
        ''' </summary>
        ''' <value>Value of category.</value>
        ''' <remarks></remarks>
        Public Property Category As ProductCategory
            Get
                Return Me._category
            End Get
            Set(ByVal value As ProductCategory)
                Me._category = value
            End Set
        End Property

        ''' <summary>
        ''' Quantity
        ''' </summary>
        ''' <remarks></remarks>
        Private _quantity As Integer

        ''' <summary>
        ''' Gets or sets the value of quantity.
        ''' </summary>
        ''' <value>Value of quantity.</value>
        ''' <remarks></remarks>
        Public Property Quantity As Integer
            Get
                Return Me._quantity
            End Get
            Set(ByVal value As Integer)
                Me._quantity = value
            End Set
        End Property

        ''' <summary>
        ''' Model name
        ''' </summary>
        ''' <remarks></remarks>
        Private _modelName As String

        ''' <summary>
        ''' Gets or sets the value of model name.
        ''' </summary>
        ''' <value>Value of model name.</value>
        ''' <remarks></remarks>
        Public Property ModelName As String
            Get
                Return Me._modelName
            End Get
            Set(ByVal value As String)
                Me._modelName = value
            End Set
        End Property

        ''' <summary>
        ''' Gets the model name and quantity.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' For ModelName "X" and Quantity 3 this gives "ModelName:X Quantity:3".
            Return String.Format("ModelName:{0} Quantity:{1}", Me.ModelName, Me.Quantity)
        End Function


        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' A null obj also fails TypeOf, so it throws ArgumentException rather than
            ' ArgumentNullException.
            If Not TypeOf obj Is TotalEntity Then
                Throw New ArgumentException("obj")
            End If

            Return Me.CompareTo(DirectCast(obj, TotalEntity))
        End Function

        Public Function CompareTo(ByVal other As TotalEntity) As Integer Implements IComparable(Of TotalEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            Dim ret As Integer = Me.Category.CompareTo(other.Category)
            If ret = 0 Then
                ' String.CompareTo is culture-sensitive, and Key must not be Nothing on this
                ' instance.
                ret = Key.CompareTo(other.Key)
            End If

            Return ret
        End Function


        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not TypeOf obj Is TotalEntity Then
                Return False
            End If

            Return Me.Equals(DirectCast(obj, TotalEntity))
        End Function

        Public Overloads Function Equals(ByVal other As TotalEntity) As Boolean Implements System.IEquatable(Of TotalEntity).Equals
            If other Is Nothing Then
                Return False
            End If

            ' Quantity is part of equality, so two entries for the same key and category differ
            ' once their quantities do. All four operands are evaluated because And does not
            ' short-circuit.
            Return Key.Equals(other.Key) And _
                Category.Equals(other.Category) And _
                Quantity.Equals(other.Quantity) And _
                ModelName.Equals(other.ModelName)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Built from the same four mutable fields as Equals, so an entity whose Quantity or
            ' Key changes after it is placed in a hash-based collection will hash differently.
            Return Key.GetHashCode Xor _
                Category.GetHashCode Xor _
                Quantity.GetHashCode Xor _
                ModelName.GetHashCode
        End Function

        Public Shared Operator =(ByVal x As TotalEntity, ByVal y As TotalEntity) As Boolean
            ' Two Nothing operands are equal; Nothing against an instance is not.
            If Object.ReferenceEquals(x, Nothing) Then
                Return Object.ReferenceEquals(y, Nothing)
            End If

            Return x.Equals(y)
        End Operator

        Public Shared Operator <>(ByVal x As TotalEntity, ByVal y As TotalEntity) As Boolean
            Return Not (x = y)
        End Operator


    End Class

End Namespace
