' Root object of a layout definition document. XmlRoot names the document element "Layouts". Its
' single read-only collection is created in the constructor and serializes each entry as a
' "Layout" element.
Imports VALRIVIA.Framework
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Windows.Forms

Namespace Entity

    <XmlRoot("Layouts")> _
    Public Class SpreadLayout : Inherits AbstractEntity

        'レイアウト定義リスト
        Private _layouts As LayoutCollection
        <XmlArrayItem("Layout", GetType(LayoutEntity))>
        Public ReadOnly Property Layouts As LayoutCollection
            Get
                Return _layouts
            End Get
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            _layouts = New LayoutCollection()
        End Sub

    End Class

End Namespace
