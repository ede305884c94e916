' Holds the header and data designs of one table column, found by its index. The collection class
' finds columns by index and combines them. It also gives the lowest header bottom across all
' columns and one flat list of every design to output. GetMaximumTextWidth measures every line of
' text with the given Graphics, so the widest entry in a column can be found.
Imports Midarel.St.Entity
Imports System.Drawing

Namespace Graphics
    Public Class TableColumnDesign
        Private _index As Integer
        Private _headers As New DesignCollection
        Private _datas As New DesignCollection

        ':注釈文字始まりの列インデックス(ゼロ基点)
        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

        ':見出し部品リスト
        Public ReadOnly Property Headers() As DesignCollection
            Get
                Return _headers
            End Get
        End Property

        ':データ部品リスト
        Public ReadOnly Property Datas() As DesignCollection
            Get
                Return _datas
            End Get
        End Property

        Public Sub New(ByVal index As Integer)
            _index = index
        End Sub

        ':列内見出し及び注釈部品の最大文字幅を取得します。
        Public Function GetMaximumTextWidth(ByVal g As System.Drawing.Graphics) As Integer

            ':空列の場合
            GetMaximumTextWidth = 0

            '見出し及びデータコレクションをループ
            For Each designs As DesignCollection In New DesignCollection() {Me._headers, Me._datas}

                '部品をループ
                For Each design As DesignEntity In designs

                    ':部品内に改行が含まれる場合
                    For Each eachText As String In design.Text.Split(New String() {vbCrLf}, StringSplitOptions.None)

                        '文字列のサイズを取得。
                        Dim size As Integer
                        ' A new Font is built for each text line and disposed by Using. Each
                        ' design is measured in its own font and size.
                        Using measureFont As New Font(design.FontName, design.FontSize)
                            ' The text was split on CRLF only, so a lone LF stays inside one
                            ' measured line; Convert.ToInt32 rounds the width to the nearest whole
                            ' number.
                            size = Convert.ToInt32(g.MeasureString(eachText, measureFont).Width)
                        End Using
                        ' An empty column, or one with only empty text, stays at 0 or at the
                        ' widest line found so far.
                        GetMaximumTextWidth = Math.Max(GetMaximumTextWidth, size)
                    Next
                Next

            Next

        End Function

        ':Merged列内部品で一番下に居るものの下辺を取得します。
        Public Function GetHeaderMostBottom() As Integer
            ' Only headers count; data designs are ignored, and a column with no headers gives 0.
            GetHeaderMostBottom = 0
            For Each design As DesignEntity In _headers

                GetHeaderMostBottom = Math.Max(GetHeaderMostBottom, design.Bottom)

            Next

        End Function

        ':出力対象部品コレクションを取得します
        Public Function ToDesigns() As IEnumerable(Of DesignEntity)
            Dim designs As New DesignCollection
            ' Headers come first and data follows, and the collection method keeps this order.
            designs.AddRange(_headers)
            designs.AddRange(_datas)
            Return designs
        End Function

    End Class

    ':Merged列用コレクション クラス
    Public Class TableColumnDesignCollection
        Inherits VALRIVIA.Framework.Collections.GenericCollection(Of TableColumnDesign)

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overloads Sub Add(ByVal columnIndex As Integer)
            ' Duplicate indexes are not checked; GetEntity always returns the first column added
            ' with a given index.
            Add(New TableColumnDesign(columnIndex))
        End Sub

        Public Function Exists(ByVal columnIndex As Integer) As Boolean
            Return GetEntity(columnIndex) IsNot Nothing
        End Function

        Public Function GetEntity(ByVal columnIndex As Integer) As TableColumnDesign
            ' A linear scan that returns Nothing when no column has this index.
            For Each design As TableColumnDesign In Me
                If (design.Index = columnIndex) Then Return design
            Next
            Return Nothing
        End Function

        ':見出しの最下位置の値を取得します。
        Public Function GetHeaderMostBottom() As Integer
            ' Stays 0 when there are no columns or no headers.
            GetHeaderMostBottom = 0

            For Each item As TableColumnDesign In Me
                GetHeaderMostBottom = Math.Max(GetHeaderMostBottom, item.GetHeaderMostBottom)
            Next

        End Function

        ':出力対象部品コレクションを取得します
        Public Function ToDesigns() As IEnumerable(Of DesignEntity)

            Dim designs As New DesignCollection

            ' Designs are added column by column in collection order, headers before data within
            ' each column.
            For Each item As TableColumnDesign In Me
                designs.AddRange(item.ToDesigns)
            Next

            Return designs

        End Function

    End Class

End Namespace
