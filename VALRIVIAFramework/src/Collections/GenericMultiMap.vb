Namespace Collections

    ''' <summary>
    ''' 1 つのキーに複数の値を、追加した順に保持するディクショナリです。
    ''' </summary>
    Public Class GenericMultiMap(Of TKey, TValue)
        Inherits Dictionary(Of TKey, List(Of TValue))

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' キーの値リストの末尾に値を追加します。キーが無ければ作ります。
        ''' </summary>
        Public Overloads Sub Add(ByVal key As TKey, ByVal value As TValue)
            ' When TryGetValue finds the key, it fills values with the stored list. Otherwise a
            ' new list is registered first. Either way the value is appended to the list the
            ' dictionary holds, and a repeated value is kept twice.
            Dim values As List(Of TValue) = Nothing
            If Not Me.TryGetValue(key, values) Then
                values = New List(Of TValue)()
                MyBase.Add(key, values)
            End If
            values.Add(value)
        End Sub

    End Class

End Namespace
