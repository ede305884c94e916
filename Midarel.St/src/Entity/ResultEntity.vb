' Holds one checked result item: its item number, allowed bounds, numeric or text value, result
' codes and validity. All of these are set only through the nested Builder and are read-only
' afterwards. Instances sort by item number alone but compare equal across most of their fields,
' so two results can sort together without being Equal. Derived properties pick the effective
' value, mask the determination code by the display result, and map item numbers to the length or
' height adjustment they fall under.
Namespace Entity
''' <summary>精査結果を持つクラス</summary>
<System.Diagnostics.DebuggerDisplay("No.{No} Value={Value} Result={ValueResult}")> _
Public Class ResultEntity
    Implements IComparable, IComparable(Of ResultEntity)
    Implements IEquatable(Of ResultEntity)


#Region "プロパティ"
    ''' <summary>採用値項目番号</summary>
    Private _no As Integer
    ''' <summary>採用値項目番号</summary>
    Public Property No() As Integer
        Get
            ' Like the other properties here, the setter is private, so only Builder.Build assigns
            ' it, and a built result does not change afterwards.
            Return _no
        End Get
        Private Set(ByVal value As Integer)
            _no = value
        End Set
    End Property

    ''' <summary>採用値最小値</summary>
    Private _minValue As Double
    ''' <summary>採用値最小値</summary>
    Public Property MinValue() As Double
        Get
            ' MinValue and MaxValue are stored as given; nothing here checks that MinValue is at
            ' most MaxValue or that Value lies between them.
            Return _minValue
        End Get
        Private Set(ByVal value As Double)
            _minValue = value
        End Set
    End Property

    ''' <summary>採用値最大値</summary>
    Private _maxValue As Double
    ''' <summary>採用値最大値</summary>
    Public Property MaxValue() As Double
        Get
            Return _maxValue
        End Get
        Private Set(ByVal value As Double)
            _maxValue = value
        End Set
    End Property

    ''' <summary>採用値値</summary>
    Private _value As Nullable(Of Double)
    ''' <summary>採用値値</summary>
    Public Property Value() As Nullable(Of Double)
        Get
            Return _value
        End Get
        Private Set(ByVal value As Nullable(Of Double))
            _value = value
        End Set
    End Property

    ''' <summary>文字列採用値</summary>
    Private _textValue As String
    ''' <summary>文字列採用値</summary>
    Public Property TextValue() As String
        Get
            Return _textValue
        End Get
        Private Set(ByVal value As String)
            _textValue = value
        End Set
    End Property

    ''' <summary>採用値値</summary>
    Public ReadOnly Property EffectiveValue As Object
        Get
            ' Text takes precedence: a non-empty TextValue is returned as a String; otherwise the
            ' nullable Value is returned, and it may be Nothing.
            If String.IsNullOrEmpty(TextValue) Then
                Return Value
            End If
            Return TextValue
        End Get
    End Property

    ''' <summary>精査表示方法(未精査=0、正常=1、警告=2、異常=3)注：0はEntityの生成元で設定されませんが表示には０が必要です</summary>
    Private _displayResult As Integer
    ''' <summary>精査表示方法(未精査=0、正常=1、警告=2、異常=3)注：0はEntityの生成元で設定されませんが表示には０が必要です</summary>
    Public Property DisplayResult() As Integer
        Get
            Return _displayResult
        End Get
        Private Set(ByVal value As Integer)
            _displayResult = value
        End Set
    End Property

    ''' <summary>採用値精査結果(未精査=0、正常=1、警告=2、異常=3)</summary>
    Private _valueResult As Integer
    ''' <summary>採用値精査結果(未精査=0、正常=1、警告=2、異常=3)</summary>
    Public Property ValueResult() As Integer
        Get
            Return _valueResult
        End Get
        Private Set(ByVal value As Integer)
            _valueResult = value
        End Set
    End Property

    ''' <summary>採用値確定(未確定=0、確定=1、PY異常=2、過充填=3)</summary>
    Private _determinated As Integer
    ''' <summary>採用値確定(未確定=0、確定=1、PY異常=2、過充填=3)</summary>
    Public Property Determinated() As Integer
        Get
            ' Stored codes 7 and 13 are returned whatever DisplayResult is.
            If _determinated = 7 OrElse _determinated = 13 Then
                Return _determinated
            Else
                ' Any other stored code shows only when DisplayResult is 2 and reads as 0
                ' otherwise. For example, a stored 1 reads as 0 with DisplayResult 1 and as 1 with
                ' DisplayResult 2.
                Return If(_displayResult = 2, _determinated, 0)
            End If
        End Get
        Private Set(ByVal value As Integer)
            _determinated = value
        End Set
    End Property

    ''' <summary>刻み適用(None=未適用、Actual=実長、Equivalent=相当長、HirhtDiff=高低差, OutdoorEquivalent=室外機噛みこみによる長さ追加, OutdoorHeightDiff=室外機器高低差による長さ追加)</summary>
    Public ReadOnly Property AppliedToFix As Midarel.St.AppliedToFix
        Get
            ' Derived purely from the item number, not from the value; each number belongs to at
            ' most one case, and unlisted numbers give None. For example, 22 gives Equivalent and
            ' 26 gives None.
            Select Case _no
                Case 13, 15, 17, 21, 28, 30
                    Return Midarel.St.AppliedToFix.Actual                  '実長
                Case 14, 16, 18, 22, 29
                    Return Midarel.St.AppliedToFix.Equivalent              '相当長
                Case 23
                    Return Midarel.St.AppliedToFix.HeightDiff              '高低差
                Case 19, 20                                             '室外機噛みこみによる長さ追加
                    Return Midarel.St.AppliedToFix.OutdoorEquivalent       '室外機噛みこみによる長さ追加
                Case 25                                         '室外機器高低差による長さ追加
                    Return Midarel.St.AppliedToFix.OutdoorHeightDiff
                Case 24, 31
                    Return Midarel.St.AppliedToFix.IndoorHeightDiff        '室内機高低差
                Case Else
                    Return Midarel.St.AppliedToFix.None                    '未適用
            End Select
        End Get
    End Property

    ''' <summary>すべての計算項目が計算OKだったかを格納するプロパティ</summary>
    Private _valid As Boolean
    ''' <summary>すべての計算項目が計算OKだったかを格納するプロパティ</summary>
    Public Property Valid() As Boolean
        Get
            Return _valid
        End Get
        Private Set(ByVal value As Boolean)
            _valid = value
        End Set
    End Property


#End Region

#Region "IComparable<ResultEntity> Members"
    ''' <summary>
    ''' IComparable.CompareTo実装
    ''' </summary>
    ''' <param name="obj">比較オブジェクト</param>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Nothing and objects of any other type fail the TypeOf test, so both throw
        ' ArgumentException instead of being ordered.
        If TypeOf (obj) Is ResultEntity Then
            Return Me.CompareTo(DirectCast(obj, ResultEntity))
        End If
        Throw New ArgumentException("obj")
    End Function
    ''' <summary>
    ''' CompareTo実装
    ''' </summary>
    ''' <param name="other">比較インスタンス</param>
    Public Function CompareTo(ByVal other As ResultEntity) As Integer Implements IComparable(Of ResultEntity).CompareTo
        ' The typed overload also rejects Nothing instead of sorting it first.
        If other Is Nothing Then
            Throw New ArgumentNullException("other")
        End If
        ' Orders by No only; values and result codes do not affect sorting.
        Return Me.No.CompareTo(other.No)
    End Function
#End Region


#Region "IEquatable"
    ''' <summary>
    ''' Object.Equals実装
    ''' </summary>
    ''' <param name="obj">比較オブジェクト</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Nothing and other types count as unequal rather than raising an error, unlike CompareTo.
        If Not TypeOf (obj) Is ResultEntity Then
            Return False
        End If
        Return Me.Equals(DirectCast(obj, ResultEntity))
    End Function
    ''' <summary>
    ''' IEquatable(of Structure).Equals実装
    ''' </summary>
    ''' <param name="other">比較インスタンス</param>
    Public Overloads Function Equals(ByVal other As ResultEntity) As Boolean Implements IEquatable(Of ResultEntity).Equals
        If other Is Nothing Then
            Return False
        End If
        ' Determinated is read through its property, so two results whose stored codes differ but
        ' both read as 0 count as equal; two Nothing values also compare equal.
        Return Me.No.Equals(other.No) And _
               Me.MinValue.Equals(other.MinValue) And _
               Me.MaxValue.Equals(other.MaxValue) And _
               Me.Value.Equals(other.Value) And _
               Me.DisplayResult.Equals(other.DisplayResult) And _
               Me.ValueResult.Equals(other.ValueResult) And _
               Me.Determinated.Equals(other.Determinated) And _
               Me.Valid.Equals(other.Valid)
    End Function
    ''' <summary>
    ''' GetHashCode実装
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        ' XORs the hashes of the same fields that Equals compares, so equal results get equal
        ' hashes; a Value of Nothing hashes to 0.
        Return Me.No.GetHashCode Xor _
               Me.MinValue.GetHashCode Xor _
               Me.MaxValue.GetHashCode Xor _
               Me.Value.GetHashCode Xor _
               Me.DisplayResult.GetHashCode Xor _
               Me.ValueResult.GetHashCode Xor _
               Me.Determinated.GetHashCode Xor _
               Me.Valid.GetHashCode
    End Function
    ''' <summary>
    ''' == 演算子の実装
    ''' </summary>
    ''' <param name="X">値</param>
    ''' <param name="Y">値</param>
    Public Shared Operator =(ByVal X As ResultEntity, ByVal Y As ResultEntity) As Boolean
        ' Two Nothing operands are equal; Nothing on the left with an instance on the right is
        ' not.
        If System.Object.ReferenceEquals(X, Nothing) Then
            Return System.Object.ReferenceEquals(Y, Nothing)
        Else
            ' Equals returns False for a Nothing right-hand side, so this path does not throw.
            Return X.Equals(Y)
        End If
    End Operator
    ''' <summary>
    ''' != 演算子の実装
    ''' </summary>
    ''' <param name="X">値</param>
    ''' <param name="Y">値</param>
    Public Shared Operator <>(ByVal X As ResultEntity, ByVal Y As ResultEntity) As Boolean
        ' Defined as the negation of =, so the two operators cannot disagree.
        Return Not (X = Y)
    End Operator
#End Region

#Region "ビルダークラス"
    ''' <summary>ResultEntityクラスの生成を行うビルダークラス</summary>
    Public Class Builder
        Public Sub New()
            ' Starting with an empty TextValue makes a built result's EffectiveValue fall back to
            ' Value unless text is set.
            TextValue = ""
        End Sub
        ''' <summary>採用値項目番号</summary>
        Private _no As Integer
        ''' <summary>採用値項目番号</summary>
        Public Property No() As Integer
            Get
                Return _no
            End Get
            Set(ByVal value As Integer)
                _no = value
            End Set
        End Property

        ''' <summary>採用値最小値</summary>
        Private _minValue As Double
        ''' <summary>採用値最小値</summary>
        Public Property MinValue() As Double
            Get
                Return _minValue
            End Get
            Set(ByVal value As Double)
                _minValue = value
            End Set
        End Property

        ''' <summary>採用値最大値</summary>
        Private _maxValue As Double
        ''' <summary>採用値最大値</summary>
        Public Property MaxValue() As Double
            Get
                Return _maxValue
            End Get
            Set(ByVal value As Double)
                _maxValue = value
            End Set
        End Property

        ''' <summary>採用値値</summary>
        Private _value As Nullable(Of Double)
        ''' <summary>採用値値</summary>
        Public Property Value() As Nullable(Of Double)
            Get
                Return _value
            End Get
            Set(ByVal value As Nullable(Of Double))
                _value = value
            End Set
        End Property

        ''' <summary>精査表示方法(未精査=0、正常=1、警告=2、エラー=3)</summary>
        Private _displayResult As Integer
        ''' <summary>精査表示方法(未精査=0、正常=1、警告=2、エラー=3)</summary>
        Public Property DisplayResult() As Integer
            Get
                Return _displayResult
            End Get
            Set(ByVal value As Integer)
                _displayResult = value
            End Set
        End Property

        ''' <summary>採用値精査結果(未精査=0、正常=1、警告=2、エラー=3)</summary>
        Private _valueResult As Integer
        ''' <summary>採用値精査結果(未精査=0、正常=1、警告=2、エラー=3)</summary>
        Public Property ValueResult() As Integer
            Get
                Return _valueResult
            End Get
            Set(ByVal value As Integer)
                _valueResult = value
            End Set
        End Property

        ''' <summary>採用値確定(未確定=0、確定=1、PY異常=2、過充填=3)</summary>
        Private _determinated As Integer
        ''' <summary>採用値確定(未確定=0、確定=1、PY異常=2、過充填=3)</summary>
        Public Property Determinated() As Integer
            Get
                Return _determinated
            End Get
            Set(ByVal value As Integer)
                _determinated = value
            End Set
        End Property

        ''' <summary>すべての計算項目が計算OKだったかを格納するプロパティ</summary>
        Private _valid As Boolean = True
        ''' <summary>すべての計算項目が計算OKだったかを格納するプロパティ</summary>
        Public Property Valid() As Boolean
            Get
                ' Valid starts True from its initializer, so a builder reports success unless a
                ' caller sets it to False.
                Return _valid
            End Get
            Set(ByVal value As Boolean)
                _valid = value
            End Set
        End Property

        ''' <summary>採用値(文字列)</summary>
        Private _TextValue As String
        ''' <summary>採用値(文字列)</summary>
        Public Property TextValue() As String
            Get
                Return _TextValue
            End Get
            Set(ByVal value As String)
                _TextValue = value
            End Set
        End Property
        ''' <summary>ResultEntityを返すメソッド</summary>
        ''' <returns>ResultEntity</returns>
        Public Function Build() As ResultEntity
            ' Each call makes a new ResultEntity from the builder's current values, so one builder
            ' can produce several results.
            Dim result As New ResultEntity
            With result
                .No = Me.No
                .MinValue = Me._minValue
                .MaxValue = Me._maxValue
                .Value = Me._value
                .ValueResult = Me._valueResult
                ' The raw determination code is copied here; the masking by DisplayResult happens
                ' only when the built result's Determinated property is read.
                .Determinated = Me._determinated
                .Valid = Me._valid
                .DisplayResult = Me._displayResult
                .TextValue = Me._TextValue
            End With
            Return result
        End Function
    End Class

#End Region

End Class
End Namespace
