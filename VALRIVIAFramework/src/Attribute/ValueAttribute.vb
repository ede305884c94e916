Namespace Attribute

    ''' <summary>
    ''' フィールド (列挙子など) に値を結び付けます。値はリフレクションで読み出します。
    ''' </summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=False)> _
    Public NotInheritable Class ValueAttribute
        Inherits System.Attribute

        ''' <summary>
        ''' The value is stored as given, Nothing included, and is fixed once the constructor runs;
        ''' Value returns that same object.
        ''' </summary>
        Private ReadOnly _value As Object

        Public Sub New(ByVal value As Object)
            _value = value
        End Sub

        Public ReadOnly Property Value As Object
            Get
                Return _value
            End Get
        End Property

    End Class

End Namespace
