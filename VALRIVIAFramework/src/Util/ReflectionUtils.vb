Imports System.Reflection

Namespace Util

    ''' <summary>
    ''' リフレクションによるメンバの読み出しです。
    ''' </summary>
    Public NotInheritable Class ReflectionUtils

        Private Sub New()
        End Sub

        ''' <summary>
        ''' 対象オブジェクトの公開プロパティの値を名前で取得します。"A.B" のようにドットで区切ると入れ子のプロパティを辿ります。
        ''' </summary>
        Public Shared Function GetPropertyValue(ByVal propertyName As String, ByVal target As Object) As Object
            Dim value As Object = target
            ' Each segment is looked up on the runtime type of the previous value: "A.B" reads A
            ' from target, then B from whatever A returned. Lookup is case-sensitive, and a
            ' Nothing value along the path fails at GetType.
            For Each name As String In propertyName.Split("."c)
                Dim info As PropertyInfo = value.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.Instance)
                If info Is Nothing Then
                    ' The message names the failing segment and the type it was looked up on, not
                    ' the whole path.
                    Throw New ArgumentException(String.Format("Property '{0}' was not found in {1}.", name, value.GetType().FullName), "propertyName")
                End If
                value = info.GetValue(value, Nothing)
            Next
            Return value
        End Function

    End Class

End Namespace
