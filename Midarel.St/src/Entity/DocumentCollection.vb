' XML collection of document entries.
Namespace Entity
    <System.Xml.Serialization.XmlInclude(GetType(DocumentEntity))> _
    Public Class DocumentCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DocumentEntity)
    End Class
End Namespace
