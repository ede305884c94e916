''' <summary>
''' エンティティの基底クラスです。複製 (ICloneable) の既定の実装を持ちます。
''' </summary>
<Serializable()> _
Public MustInherit Class AbstractEntity
    Implements ICloneable

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' オブジェクトの複製を作ります。派生クラスは型付きの Clone で隠蔽します。
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return Me.ShallowClone()
    End Function

    ''' <summary>
    ''' メンバ単位の (浅い) 複製を作ります。
    ''' </summary>
    Protected Function ShallowClone() As Object
        Return Me.MemberwiseClone()
    End Function

End Class
