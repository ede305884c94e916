' One city with its weather records, serialized with Name as an attribute and the records as
' Record items. Ordering and equality both go by Name alone, which lets a probe built from just a
' name find a city by BinarySearch.
Imports System.Xml.Serialization
Namespace Entity
    ''' <summary>
    ''' 該当地域のクラス。
    ''' </summary>
    <XmlInclude(GetType(RecordEntity))> _
    Public Class CityInformationEntity
        Implements IComparable, IComparable(Of CityInformationEntity), IEquatable(Of CityInformationEntity)

        Private _name As String
        Private _records As RecordCollection

        ''' <summary>
        ''' 地名。
        ''' </summary>
        <XmlAttribute("Name")> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' レコードコレクション。
        ''' </summary>
        <XmlArrayItem("Record", GetType(RecordEntity)), _
        XmlArray("Record")> _
        Public Property Records() As RecordCollection
            Get
                Return _records
            End Get
            Set(ByVal value As RecordCollection)
                _records = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor; it gives an empty name and an empty
        ''' record list.
        ''' </summary>
        Public Sub New()
            Me.New(String.Empty)
        End Sub

        Public Sub New(ByVal name As String)
            _name = name
            ' Records start as an empty collection, so a city read without records is empty rather
            ' than Nothing.
            _records = New RecordCollection
        End Sub

#Region "IComparable メンバ"

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is CityInformationEntity = False Then
                Throw New System.ArgumentException("obj")
            End If
            Return CompareTo(CType(obj, CityInformationEntity))
        End Function

        ''' <summary>
        ''' Ordinal culture rules of String.CompareTo apply; Name must not be Nothing here, or the
        ''' call fails.
        ''' </summary>
        Public Function CompareTo(ByVal other As CityInformationEntity) As Integer Implements System.IComparable(Of CityInformationEntity).CompareTo
            If other Is Nothing Then
                Throw New System.ArgumentNullException("other")
            End If
            Return Me.Name.CompareTo(other.Name)
        End Function

#End Region

#Region "IEquatable(Of CityInformationEntity) メンバ"

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is CityInformationEntity = False Then
                Return False
            End If
            Return Equals(CType(obj, CityInformationEntity))
        End Function

        Public Overloads Function Equals(ByVal other As CityInformationEntity) As Boolean Implements System.IEquatable(Of CityInformationEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' Case-sensitive ordinal comparison of names, so it can disagree with CompareTo only
            ' where culture ordering treats different strings as equal.
            Return Me.Name.Equals(other.Name)
        End Function

#End Region


    End Class
End Namespace
