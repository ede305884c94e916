' One display order entry: a display kind number, its position in the order, and whether it is
' shown. Each value is a plain stored field with no checks, so any integer is accepted.
Namespace UI.Forms.Control
    ''' <summary>
    ''' 表示順情報の１レコードに相当するクラスです。
    ''' </summary>
    Public Class DisplaySequenceEntity

#Region " プロパティ "

        ''' <summary>
        ''' 表示順の種別を取得または設定します。
        ''' </summary>
        Public Property DisplayNo() As Integer
            Get
                Return _displayNo
            End Get
            Set(ByVal value As Integer)
                _displayNo = value
            End Set
        End Property
        Private _displayNo As Integer

        ''' <summary>
        ''' 色表示順を表します。
        ''' </summary>
        Public Property OrderNo() As Integer
            Get
                Return _orderNo
            End Get
            Set(ByVal value As Integer)
                _orderNo = value
            End Set
        End Property
        Private _orderNo As Integer

        ''' <summary>
        ''' 表示する／しないを取得または設定します。
        ''' </summary>
        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
            End Set
        End Property
        ''' <summary>
        ''' Entries are shown unless set otherwise, since the flag starts as True.
        ''' </summary>
        Private _visible As Boolean = True

#End Region

    End Class
End Namespace
