' Describes one formatted block of a worksheet in A1 notation, such as "B3:D7", together with its
' appearance, text, image, visibility, page-break and position-lock settings. The range string is
' the only stored position. The first and last row and column properties parse it into zero-based
' numbers on every read, and the Offset methods move it by rebuilding the string from those
' numbers. Value converts the stored text to a configured type and can map it through a parameter
' list. CompareTo orders formats by page-break start, merging, span size and then position, while
' Equals, GetHashCode and the operators compare all settings by value.
Imports VALRIVIA.Framework
Imports VALRIVIA.Framework.Util
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization
Imports System.Text

Namespace Entity

    Public Class CellFormatEntity : Implements ICloneable, IComparable, IComparable(Of CellFormatEntity), IEquatable(Of CellFormatEntity)

        Private _Group As String = ""
        Private _ID As String = ""
        ''' <summary>
        ''' A1-style text in the form "first:last", such as "B3:D7"; an empty value means no
        ''' position. LastColumn, LastRow and both Offset methods index the part after the colon, so
        ''' a non-empty value needs one.
        ''' </summary>
        Private _Range As String = ""

        Private _Appearance As New CellAppearanceEntity()
        Private _Text As New CellTextEntity()
        Private _Image As New CellImageEntity()
        Private _Visible As Boolean = True
        Private _RowVisible As Boolean = True
        ''' <summary>
        ''' CompareTo only tests whether this is above zero, and treats a positive value as a page
        ''' break.
        ''' </summary>
        Private _PageBreak As Integer

        <DefaultValue("")> _
        Public Property Group As String
            Get
                Return _Group
            End Get
            Set(value As String)
                _Group = value
            End Set
        End Property

        <DefaultValue("")> _
        Public Property ID As String
            Get
                Return _ID
            End Get
            Set(value As String)
                _ID = value
            End Set
        End Property

        <DefaultValue("")> _
        Public Property Range As String
            Get
                Return _Range
            End Get
            Set(value As String)
                _Range = value
            End Set
        End Property

        Public ReadOnly Property FirstColumn As Integer
            Get
                If String.IsNullOrEmpty(_Range) Then
                    Return -1
                Else
                    ' Takes the letters of the part before the colon, reads them as a column
                    ' number and makes it zero-based: "B3:D7" gives "B", which becomes 2 and then
                    ' 1.
                    Return FromAlphabet(DeleteNumericChar(_Range.Split(":")(0))) - 1
                End If
            End Get
        End Property

        Public ReadOnly Property FirstRow As Integer
            Get
                If String.IsNullOrEmpty(_Range) Then
                    Return -1
                Else
                    Dim top As String = _Range.Split(":")(0)
                    Dim j As String = String.Empty
                    Dim Numeric As String = String.Empty
                    ' Keeps only the digit characters, so "B3" yields "3" and the row is 3 - 1 =
                    ' 2. A part with no digits leaves Numeric empty, and Integer.Parse then
                    ' throws.
                    For i As Integer = 0 To top.Length - 1
                        j = CStr(top(i))
                        Dim n As Integer = 0
                        If (Integer.TryParse(j, n)) Then
                            Numeric = Numeric + CStr(top(i))
                        End If
                    Next
                    Return (Integer.Parse(Numeric) - 1)
                End If
            End Get
        End Property

        Public ReadOnly Property LastColumn As Integer
            Get
                If String.IsNullOrEmpty(_Range) Then
                    Return -1
                Else
                    ' Same as FirstColumn but on the part after the colon: "B3:D7" gives "D",
                    ' which becomes 4 and then 3.
                    Return FromAlphabet(DeleteNumericChar(_Range.Split(":")(1))) - 1
                End If
            End Get
        End Property

        Public ReadOnly Property LastRow As Integer
            Get
                If String.IsNullOrEmpty(_Range) Then
                    Return -1
                Else
                    Dim top As String = _Range.Split(":")(1)
                    Dim j As String = String.Empty
                    Dim Numeric As String = String.Empty
                    ' Collects the digits of the part after the colon: "D7" gives 7, which becomes
                    ' 6.
                    For i As Integer = 0 To top.Length - 1
                        j = CStr(top(i))
                        Dim n As Integer = 0
                        If (Integer.TryParse(j, n)) Then
                            Numeric = Numeric + CStr(top(i))
                        End If
                    Next
                    Return (Integer.Parse(Numeric) - 1)
                End If
            End Get
        End Property

        Public Property Appearance As CellAppearanceEntity
            Get
                Return _Appearance
            End Get
            Set(value As CellAppearanceEntity)
                _Appearance = value
            End Set
        End Property

        Public Property Text As CellTextEntity
            Get
                Return _Text
            End Get
            Set(value As CellTextEntity)
                _Text = value
            End Set
        End Property

        Public Property Image As CellImageEntity
            Get
                Return _Image
            End Get
            Set(value As CellImageEntity)
                _Image = value
            End Set
        End Property

        <DefaultValue(True)> _
        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
            End Set
        End Property

        <DefaultValue(True)> _
        Public Property RowVisible As Boolean
            Get
                Return _RowVisible
            End Get
            Set(value As Boolean)
                _RowVisible = value
            End Set
        End Property

        Public Property PageBreak() As Integer
            Get
                Return _PageBreak
            End Get
            Set(ByVal Value As Integer)
                _PageBreak = Value
            End Set
        End Property

        Public ReadOnly Property Value As Object
            Get
                Dim temp As Object = Nothing
                Try
                    ' Type.GetType returns Nothing for a name it cannot resolve, and the raw text
                    ' value is then kept. A conversion that throws falls back to the same raw
                    ' value through the Catch.
                    Dim t As Type = System.Type.GetType(Text.ManufactureSetting.Type)
                    temp = If(t IsNot Nothing, Convert.ChangeType(Text.Value, t), Text.Value)
                Catch
                    temp = Text.Value
                End Try
                ' When the Parameter list is not empty, a value that reads as an integer from 0 to
                ' Count - 1 is used as an index. A value of 2 with three parameters returns the
                ' third parameter; 5 or -1 return the converted value itself.
                If temp IsNot Nothing AndAlso Text.ManufactureSetting.Parameter.Count <> 0 Then
                    Dim idx As Integer = -1
                    If Integer.TryParse(temp.ToString(), idx) AndAlso idx >= 0 AndAlso Text.ManufactureSetting.Parameter.Count > idx Then
                        Return Text.ManufactureSetting.Parameter.Item(idx)
                    End If
                End If
                Return temp
            End Get
        End Property

        ''' <summary>
        ''' Bit flags tested with And in OffsetFirst and OffsetLast. The First bit pins the start
        ''' cell and the Last bit pins the end cell.
        ''' </summary>
        Private _PositionLock As PositionLock
        <DefaultValue(PositionLock.None)> _
        Public Property PositionLock() As PositionLock
            Get
                Return _PositionLock
            End Get
            Set(ByVal value As PositionLock)
                _PositionLock = value
            End Set
        End Property

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' Chains to the ID constructor, so every other field keeps its initializer value.
            Me.New(String.Empty)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New(ByVal id As String)
            Me._ID = id
        End Sub

        ''' <summary>
        ''' オフセットの変更を行います。
        ''' </summary>
        Public Sub Offset(ByVal column As Integer, ByVal row As Integer)
            ' Moves both corners. Each half is rewritten on its own and keeps the other half as it
            ' stands, so a lock on one corner stretches or shrinks the block instead of moving it.
            Me.OffsetFirst(column, row)
            Me.OffsetLast(column, row)
        End Sub

        ''' <summary>
        ''' オフセットの変更を行います。
        ''' </summary>
        Public Sub OffsetFirst(ByVal column As Integer, ByVal row As Integer)
            If (Me.PositionLock And PositionLock.First) <> PositionLock.First Then
                ' Works in zero-based numbers from FirstColumn and FirstRow, then adds 1 back when
                ' formatting. "B3:D7" shifted by column 2 and row 1 gives column index 3, passed
                ' to ToAlphabet as 4, and row 2 + 1 + 1 = 4.
                Dim column2 As Integer = Me.FirstColumn + column
                Dim row2 As Integer = Me.FirstRow + 1 + row
                ' The old end part is copied from index 1 of the split, so Range must already hold
                ' a colon.
                Me.Range = String.Format("{0}{1}:{2}", ToAlphabet(column2 + 1), row2, Me.Range.Split(":")(1))
            End If
        End Sub

        ''' <summary>
        ''' オフセットの変更を行います。
        ''' </summary>
        Public Sub OffsetLast(ByVal column As Integer, ByVal row As Integer)
            ' Uses the same arithmetic for the end cell and keeps the start part as it stands.
            ' When called from Offset, that start part has already been moved by OffsetFirst.
            If (Me.PositionLock And PositionLock.Last) <> PositionLock.Last Then
                Dim column2 As Integer = Me.LastColumn + column
                Dim row2 As Integer = Me.LastRow + 1 + row
                Me.Range = String.Format("{0}:{1}{2}", Me.Range.Split(":")(0), ToAlphabet(column2 + 1), row2)
            End If
        End Sub

        ''' <summary>
        ''' Drops each character that parses as an integer on its own, which leaves the column
        ''' letters of a cell reference.
        ''' </summary>
        Private Function DeleteNumericChar(source As String) As String
            Dim builder As New StringBuilder()
            For i As Integer = 0 To source.Length - 1
                Dim j As String = CStr(source(i))
                Dim n As Integer = 0
                If Not (Integer.TryParse(j, n)) Then
                    builder.Append(source(i))
                End If
            Next
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' Reads the letters as base 26 with A = 1 through Z = 26, rightmost letter lowest: "AB" is
        ''' 2 × 1 + 1 × 26 = 28. The input is upper-cased first, so "ab" gives the same number. An
        ''' empty string gives 0, which the column properties turn into -1.
        ''' </summary>
        Private Function FromAlphabet(alphabet As String) As Integer
            Dim upper As String = alphabet.ToUpperInvariant()
            Dim num As Integer = 0
            For i As Integer = 0 To upper.Length - 1
                Dim n As Integer = upper.Length - 1 - i
                num += (Asc(upper(n)) - 65 + 1) * Convert.ToInt32(Math.Pow(26, i))
            Next
            Return num
        End Function

        ''' <summary>
        ''' The Offset methods call this with one-based column numbers, the same base that
        ''' FromAlphabet returns.
        ''' </summary>
        Private Function ToAlphabet(value As Integer) As String
            Return StringUtils.ToAlphabet(value).ToUpperInvariant()
        End Function

        ''' <summary>
        ''' 複製を作成します。
        ''' </summary>
        Public Overloads Function Clone() As CellFormatEntity
            Return DirectCast(Me.CloneableClone(), CellFormatEntity)
        End Function

        ''' <summary>
        ''' 複製を作成します。
        ''' </summary>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            ' Scalar fields are copied directly. Appearance, Text and Image go through their own
            ' Clone calls instead of having their references assigned.
            Dim copies As New CellFormatEntity()
            copies.Group = _Group
            copies.ID = _ID
            copies.Range = _Range
            copies.Appearance = _Appearance.Clone()
            copies.Text = _Text.Clone()
            copies.Image = _Image.Clone()
            copies.Visible = _Visible
            copies.RowVisible = _RowVisible
            copies.PageBreak = _PageBreak
            copies.PositionLock = Me.PositionLock
            Return copies
        End Function

        ''' <summary>
        ''' ソート用インターフェイス
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            ' Nothing and objects of any other type both fail the TypeOf test and raise
            ' ArgumentException.
            If TypeOf obj Is CellFormatEntity = False Then
                Throw New ArgumentException("obj")
            End If
            Return Me.CompareTo(DirectCast(obj, CellFormatEntity))
        End Function

        ''' <summary>
        ''' ソート用インターフェイス
        ''' </summary>
        Public Function CompareTo(other As CellFormatEntity) As Integer Implements IComparable(Of CellFormatEntity).CompareTo
            If other Is Nothing Then
                Throw New ArgumentNullException("other")
            End If

            ' Each later rule runs only while ret is still 0, so earlier rules take precedence.
            Dim ret As Integer = 0

            ' Puts a format with a page break ahead of a later format that has none. The swapped
            ' pair gets the opposite result.
            If Me.PageBreak > 0 AndAlso other.PageBreak = 0 AndAlso Me.FirstRow < other.FirstRow Then
                ret = -1
            ElseIf other.PageBreak > 0 AndAlso Me.PageBreak = 0 AndAlso other.FirstRow < Me.FirstRow Then
                ret = 1
            End If

            If ret = 0 Then
                ' Merged formats sort before unmerged ones.
                If Me.Appearance.Merge = True AndAlso other.Appearance.Merge = False Then
                    ret = -1
                ElseIf Me.Appearance.Merge = False AndAlso other.Appearance.Merge = True Then
                    ret = 1
                End If
                ' Spans are compared only when both formats are unmerged, because a mixed pair
                ' already has ret set. The smaller row span comes first, then the smaller column
                ' span: "B1:B1" (span 0) precedes "A1:A3" (span 2) because 0 - 2 is negative.
                If Me.Appearance.Merge = False Then
                    If ret = 0 Then
                        ret = (Me.LastRow - Me.FirstRow) - (other.LastRow - other.FirstRow)
                    End If
                    If ret = 0 Then
                        ret = (Me.LastColumn - Me.FirstColumn) - (other.LastColumn - other.FirstColumn)
                    End If
                End If
            End If

            ' The final tie-breaks are start row, start column, end row and end column, all
            ' ascending and zero-based.
            If ret = 0 Then
                ret = Me.FirstRow - other.FirstRow
            End If
            If ret = 0 Then
                ret = Me.FirstColumn - other.FirstColumn
            End If
            If ret = 0 Then
                ret = Me.LastRow - other.LastRow
            End If
            If ret = 0 Then
                ret = Me.LastColumn - other.LastColumn
            End If

            Return ret
        End Function

        ''' <summary>
        ''' 等値比較インターフェイス
        ''' </summary>
        Public Overloads Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is CellFormatEntity = False Then
                Return False
            End If
            Return Me.Equals(DirectCast(obj, CellFormatEntity))
        End Function

        ''' <summary>
        ''' 等値比較インターフェイス
        ''' </summary>
        Public Overloads Function Equals(other As CellFormatEntity) As Boolean Implements IEquatable(Of CellFormatEntity).Equals
            If other Is Nothing Then
                Return False
            End If
            ' And, unlike AndAlso, evaluates every comparison. Nested entities are compared
            ' through their own Equals. Methods are called directly on Group, ID and Range, so on
            ' this side they must not be Nothing.
            Return ((Me.Group.Equals(other.Group) And Me.ID.Equals(other.ID)) And _
                (Me.Range.Equals(other.Range) And Me.Appearance.Equals(other.Appearance) And _
                 Me.Text.Equals(other.Text) And Me.Image.Equals(other.Image) And _
                 Me.Visible.Equals(other.Visible) And Me.RowVisible.Equals(other.RowVisible) And _
                 Me.PageBreak.Equals(other.PageBreak) And _
                 Me.PositionLock.Equals(other.PositionLock)))
        End Function

        ''' <summary>
        ''' ハッシュコードの取得
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            ' XORs the hash codes of the same ten values that Equals compares. Equal instances
            ' therefore hash alike, as long as the nested entities hash consistently with their
            ' Equals.
            Return (Me.Group.GetHashCode Xor Me.ID.GetHashCode Xor (Me.Range.GetHashCode Xor Me.Appearance.GetHashCode Xor Me.Text.GetHashCode Xor _
                                                                Me.Image.GetHashCode Xor Me.Visible.GetHashCode Xor Me.RowVisible.GetHashCode Xor _
                                                                 Me.PageBreak.GetHashCode Xor _
                                                                 Me.PositionLock.GetHashCode))
        End Function

        ''' <summary>
        ''' 等値演算子
        ''' </summary>
        Public Shared Operator =(x As CellFormatEntity, y As CellFormatEntity) As Boolean
            ' Nothing = Nothing is True. A Nothing right side with a non-Nothing left side goes to
            ' Equals, which returns False.
            If ReferenceEquals(x, Nothing) Then
                Return ReferenceEquals(y, Nothing)
            End If
            Return x.Equals(y)
        End Operator

        ''' <summary>
        ''' 非等値演算子
        ''' </summary>
        Public Shared Operator <>(x As CellFormatEntity, y As CellFormatEntity) As Boolean
            Return Not (x = y)
        End Operator

    End Class

End Namespace
