' Looks up a system entry in the collection by its number; XmlInclude registers UnitEntity for XML
' serialization of the items.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 空調システムにおける系統の情報を保持するコレクションクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    <XmlInclude(GetType(UnitEntity))> _
    Public Class UnitCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of UnitEntity)

        ''' <summary>
        ''' 番号に対応する情報を取得します。
        ''' </summary>
        ''' <param name="no">取得する情報の番号。</param>
        ''' <returns>対応する情報のオブジェクト。対応する番号の情報がない場合、Nothing。</returns>
        ''' <remarks></remarks>
        Public Function GetEntity(no As Integer) As UnitEntity
            ' Scans in collection order, so with duplicate numbers the first match wins, and an
            ' empty collection returns Nothing.
            For Each unit As UnitEntity In Me
                If unit.No = no Then
                    Return unit
                End If
            Next

            Return Nothing
        End Function

    End Class

End Namespace
