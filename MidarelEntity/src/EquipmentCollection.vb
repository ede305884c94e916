Imports System.Xml.Serialization
Imports VALRIVIA.Framework.Collections

''' <summary>
''' 機器マスタの一覧 (Model ファイルのルート) です。
''' </summary>
Public Class EquipmentCollection
    Inherits GenericCollection(Of EquipmentEntity)

    ''' <summary>要素の一覧 (このコレクション自身) を返します。</summary>
    <XmlIgnore()> _
    Public Shadows ReadOnly Property Items As List(Of EquipmentEntity)
        Get
            Return Me
        End Get
    End Property

End Class
