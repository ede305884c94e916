' An immutable pair of two height values; ToString joins them with a comma, so 1.5 and 2 give
' "1.5, 2".
Namespace Entity
  Public Structure ModelTypeHeight
    Public ReadOnly Height1 As Double
    Public ReadOnly Height2 As Double

    Public Sub New(height1 As Double, height2 As Double)
      Me.Height1 = height1
      Me.Height2 = height2
    End Sub

    Public Overrides Function ToString() As String
      Return Me.Height1 & ", " & Me.Height2
    End Function
  End Structure
End Namespace
