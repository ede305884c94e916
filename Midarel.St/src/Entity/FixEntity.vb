' Holds the fixed DXF definitions in a collection that is created in the constructor and exposed
' read-only. XML deserialization adds each DxfEntity element to that same instance.
Imports VALRIVIA.Framework
Imports System.Xml.Serialization

Namespace Entity
    Public Class FixEntity : Inherits AbstractEntity
        'Dxfデータ行。
        Private _dxf As DxfCollection
        <XmlArrayItem(GetType(DxfEntity))> _
        Public ReadOnly Property Dxf As DxfCollection
            Get
                Return _dxf
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ。
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            _dxf = New DxfCollection()
        End Sub
    End Class
End Namespace
