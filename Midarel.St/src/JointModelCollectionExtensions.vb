' Sorts a joint master list in place so that joints with a branch count of 4 or 8 come after all
' others. Each of the two groups is ordered by pipe, then branch, then minimum horsepower.
Option Infer Off
Option Strict On
Option Explicit On

''' <summary>JointModelCollectionのユニット機能を提供します.</summary>
Public Module JointModelCollectionExtensions
	''' <summary>
	''' 継手マスタ一覧のソート<br/>
	''' (管種、分岐、馬力の昇順で並べ替え)
	''' </summary>
	<System.Runtime.CompilerServices.Extension()> _
	Public Sub SortByAscending(self As Midarel.Entity.JointModelCollection)
		' Example: a 2-branch joint sorts before an 8-branch one whatever their pipe or
		' horsepower, while two 2-branch joints are compared by Pipe first.
		self.Sort(Function(left, right)
					  If Not IsHeader(left) AndAlso IsHeader(right) Then
						  Return -1
					  ElseIf IsHeader(left) AndAlso Not IsHeader(right) Then
						  Return 1
					  Else
						  Dim compareResult As Integer = left.Pipe.CompareTo(right.Pipe)
						  If compareResult = 0 Then
							  compareResult = left.Branch.CompareTo(right.Branch)
							  If compareResult = 0 Then
								  compareResult = left.MinHorsePower.CompareTo(right.MinHorsePower)
							  End If
						  End If
						  Return compareResult
					  End If
				  End Function)
	End Sub

	Private Function IsHeader(joint As Midarel.Entity.JointModel) As Boolean
		Return joint.Branch = 4 OrElse joint.Branch = 8
	End Function
End Module
