Imports VALRIVIA.Framework

''' <summary>
''' 配管長 (実管長と相当管長) です。
''' </summary>
Public Class PipeLengthEntity
    Inherits AbstractEntity

    ''' <summary>
    ''' Holds a pair of actual and equivalent pipe lengths, built empty (both 0) or from two values;
    ''' Clone adds nothing to ShallowClone because the only properties declared here are Doubles.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal actual As Double, ByVal equivalent As Double)
        Me.Actual = actual
        Me.Equivalent = equivalent
    End Sub

    ''' <summary>実管長</summary>
    Public Property Actual() As Double

    ''' <summary>相当管長</summary>
    Public Property Equivalent() As Double

    ''' <summary>
    ''' 複製されたオブジェクトを返します。
    ''' </summary>
    Public Shadows Function Clone() As PipeLengthEntity
        Return DirectCast(Me.ShallowClone, PipeLengthEntity)
    End Function

End Class
