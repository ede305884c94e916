Namespace Collections

    ''' <summary>
    ''' 型付きのコレクションです。List(Of T) の機能に複製を加えます。
    ''' </summary>
    <Serializable()> _
    Public Class GenericCollection(Of T)
        Inherits List(Of T)
        Implements ICloneable

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal capacity As Integer)
            MyBase.New(capacity)
        End Sub

        Public Sub New(ByVal collection As IEnumerable(Of T))
            MyBase.New(collection)
        End Sub

        ''' <summary>
        ''' コレクションの複製を作ります。派生クラスは型付きの Clone で隠蔽します。
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return Me.CloneableClone()
        End Function

        ''' <summary>
        ''' 同じ型の新しいコレクションに、各要素の複製 (ICloneable でない要素はそのもの) を入れて返します。
        ''' </summary>
        Protected Overridable Function CloneableClone() As Object
            ' Passing True lets Activator use a non-public parameterless constructor, so the copy
            ' has the runtime derived type rather than GenericCollection(Of T), and the DirectCast
            ' always holds.
            Dim result As GenericCollection(Of T) = DirectCast(Activator.CreateInstance(Me.GetType(), True), GenericCollection(Of T))
            For Each item As T In Me
                ' An element that implements ICloneable is replaced by its own Clone result, which
                ' must cast back to T or DirectCast throws. Any other element, Nothing included,
                ' is added as the same reference. result.Add binds to List(Of T).Add, so a derived
                ' Overloads Add is not called.
                Dim cloneable As ICloneable = TryCast(item, ICloneable)
                If cloneable Is Nothing Then
                    result.Add(item)
                Else
                    result.Add(DirectCast(cloneable.Clone(), T))
                End If
            Next
            Return result
        End Function

    End Class

End Namespace
