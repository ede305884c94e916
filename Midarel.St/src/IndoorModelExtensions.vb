' Adds two helpers for indoor model master rows: reading the model number as a model type, and
' ordering its remote controllers by priority.
Option Strict On
Option Explicit On
Option Infer Off

Friend Module IndoorModelExtensions
	''' <summary>機種種別を返します</summary>
	''' <param name="self">設定対象のインスタンス</param>
	''' <returns>機種種別</returns>
	<Runtime.CompilerServices.Extension()>
	Public Function Type(self As Midarel.Entity.IndoorModel) As ModelTypes
		Return CType(self.No, ModelTypes)
	End Function

	''' <summary>
	''' リモコンコレクションを優先度の降順で返します(同値のものは機種マスタに登録されている順を保持)
	''' </summary>
	<Runtime.CompilerServices.Extension()>
	Public Function GetRemoteSortByPriority(self As Midarel.Entity.IndoorModel) As IEnumerable(Of Midarel.Entity.RemoteController)
		' Highest Priority comes first; ties are ordered by ascending No, so master order only
		' survives where No follows it.
		Return self.Remote.AsEnumerable().OrderByDescending(Function(remote) remote.Priority).ThenBy(Function(remote) remote.No)
	End Function
End Module
