' Typed collection of DXF group rules, with no behaviour beyond its base collection.
Imports VALRIVIA.Framework.Collections
Imports System.Xml.Serialization

Namespace Entity

  Public Class DxfGroupCollection : Inherits GenericCollection(Of DxfGroupEntity)

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

  End Class

End Namespace
