Imports System.Xml.Serialization
Imports VALRIVIA.Framework

''' <summary>
''' ゾーンを構成する要素 (室内機またはゾーン) の基底クラスです。
''' </summary>
<XmlInclude(GetType(IndoorSetting)), XmlInclude(GetType(ZoneEntity))> _
Public MustInherit Class ZoneComponent
    Inherits AbstractEntity

End Class
