' Holds the display order entries for a report, together with whether they are laid out as a row
' or a column. Storage and access for the entries come from its generic collection base class.
Namespace UI.Forms.Control
    ''' <summary>
    ''' 表示順情報のコレクションを表すクラスです。
    ''' </summary>
    ''' <remarks>
    ''' レポートの表示順を扱います。
    ''' </remarks>
    Public Class DisplaySequenceCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of DisplaySequenceEntity)

#Region " プロパティ "

        ''' <summary>
        ''' 色設定情報の表示様式を取得または設定します。
        ''' </summary>
        Public Property Direction() As DisplayDirection
            Get
                Return _direction
            End Get
            Set(ByVal value As DisplayDirection)
                _direction = value
            End Set
        End Property
        ''' <summary>
        ''' New collections start in the column layout.
        ''' </summary>
        Private _direction As DisplayDirection = DisplayDirection.Column

#End Region

#Region " コンストラクタ "

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " 列挙体 "

        ''' <summary>
        ''' 色設定情報の表示様式を定義します。
        ''' </summary>
        Public Enum DisplayDirection
            Row
            Column
        End Enum

#End Region

    End Class
End Namespace
