' Bit helpers for integers and flag enums: BitCount counts set bits, GetFlags splits a Flags enum
' value into its single-bit members, and HasFrag searches that list. GetFlags validates its
' argument before converting it to Int32.
Namespace Global.Midarel.St.Util
Public Class NumberUtils

    ''' <summary>
    ''' Counts set bits by summing neighbouring fields: first 2-bit pairs, then nibbles, bytes and
    ''' the whole word. For 7, the first step gives 0110 (pair counts 1 and 2), the second gives 3,
    ''' and the later steps keep 3.
    ''' </summary>
    Public Shared Function BitCount(ByVal value As Integer) As Integer
        Dim result As Integer = ((value Xor (value >> 1)) And &H55555555) Or ((value And (value >> 1) And &H55555555) << 1)
        result = (result >> 2 And &H33333333) + (result And &H33333333)
        result = ((result >> 4) + result) And &HF0F0F0F
        result += result >> 8
        Return ((result >> 16) + result) And &HFF
    End Function


    ''' <summary>
    ''' 列挙子の要素からフラグを抽出します。
    ''' </summary>
    ''' <typeparam name="T">要素を保持する列挙体</typeparam>
    ''' <param name="value">対象の要素</param>
    ''' <returns>参照フラグのリスト</returns>
    Public Shared Function GetFlags(Of T As Structure)(ByVal value As T) As IEnumerable(Of T)

        '構造体を検証します
        ValidateStructureParameter(value)
        Dim valueInt As Integer = Convert.ToInt32(value)
        Dim values As New List(Of T)
        ' All 32 bit positions are checked from lowest to highest, so the list is in ascending
        ' flag order and is empty for 0.
        For i As Integer = 0 To 31
            Dim tempValueInt As Integer = valueInt >> i
            ' Anding with 1 keeps only the lowest bit, so this is 1 exactly when
            ' bit i is set. For example, 6 yields 2 and 4.
            tempValueInt = tempValueInt And 1
            If tempValueInt = 1 Then
                '立っているビットの定数を取得します
                Dim v As T = CType(
                [Enum].ToObject(
                    GetType(T),
                    tempValueInt << i
                ),
                T
            )
                values.Add(v)
            End If
        Next
        Return values
    End Function

    ''' <summary>
    ''' 指定された値に指定されたフラグが含まれている事を検査します。
    ''' </summary>
    ''' <typeparam name="T">値を保持している列挙体</typeparam>
    ''' <param name="value">判定される値</param>
    ''' <param name="flag">内包を宣言する値</param>
    ''' <returns>指定された値がフラグを保持していればTrueを返します</returns>
    Public Shared Function HasFrag(Of T As Structure)(ByVal value As T, ByVal flag As T) As Boolean
        ' The list holds only single-bit members, so for 6, flag 2 gives True while a combined
        ' flag 6, or flag 0, gives False.
        Dim l As List(Of T) = New List(Of T)(GetFlags(value))
        Return l.Contains(flag)
    End Function

    ''' <summary>列挙子かどうかを検査します</summary>
    ''' <param name="value">対象のオブジェクト</param>
    Private Shared Sub ValidateStructureParameter(Of T As Structure)(ByVal value As T)
        '列挙体じゃなければNG
        If Not value.GetType().IsEnum Then
            Throw New ArgumentException("列挙型ではありません。")
        End If
        '拡張されている場合は自己責任
        If Not Attribute.IsDefined(value.GetType(), GetType(FlagsAttribute)) Then
            Throw New ArgumentException("FlagsAttribute 属性がありません。")
        End If
    End Sub

End Class
End Namespace
