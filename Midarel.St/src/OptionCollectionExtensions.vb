' Appends option settings to an OptionCollection, either a fresh one built from the initial
' parameters or a clone of an existing item. Both paths give the new item a new Guid and a name
' from CreateNewName. CreateNewName applies StringUtils.IncrementString to a base name, and
' repeats it while any item in the collection already uses that name.
Imports Midarel.Entity
Imports Midarel.St.Manager
Imports VALRIVIA.Framework.Util

Public Module OptionCollectionExtensions

    ''' <summary>
    ''' 初期設定を元に新しいオプション設定を追加します
    ''' </summary>
    ''' <param name="collection">追加先となるオプション設定コレクション</param>
    ''' <param name="condition">温度条件</param>
    ''' <returns>追加されたオプション設定</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function Append(ByVal collection As OptionCollection, ByVal condition As TemperatureSourceCondition) As OptionEntity
        ' An empty collection is refused with IndexOutOfRangeException before any initial
        ' parameters are read.
        If collection.Count = 0 Then
            Throw New IndexOutOfRangeException("デフォルト設定が存在しません。")
        End If

        Dim manager = New InitialParameterManager()
        ' The template is the project OptionEntity from a newly created InitialParameterManager,
        ' read on each call; it is then initialized for condition.
        Dim newOption = manager.Read().Project.OptionEntity.Clone()
        newOption.Name = CreateNewName(collection, "No.")
        newOption.Guid = System.Guid.NewGuid().ToString()
        Entity.OptionEntityInitializer.Initialize(newOption, condition)
        collection.Add(newOption)
        Return newOption
    End Function

    ''' <summary>
    ''' 指定された位置のオプション設定を複製して追加します
    ''' </summary>
    ''' <param name="collection">追加先となるオプション設定コレクション</param>
    ''' <param name="sourceIndex">複製元となる位置</param>
    ''' <returns>追加されたオプション設定</returns>
    ''' <remarks></remarks>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function AppendFrom(ByVal collection As OptionCollection, ByVal sourceIndex As Integer) As OptionEntity
        ' sourceIndex must be a valid position; the new name is derived from the source item's
        ' name instead of "No.".
        Dim newOption = collection(sourceIndex).Clone()
        newOption.Name = CreateNewName(collection, collection(sourceIndex).Name)
        newOption.Guid = System.Guid.NewGuid().ToString()
        collection.Add(newOption)
        Return newOption
    End Function

    Private Function CreateNewName(ByVal collection As OptionCollection, ByVal baseName As String) As String
        Dim newName = StringUtils.IncrementString(baseName)
        While collection.Exists(Function(item) item.Name = newName)
            newName = StringUtils.IncrementString(newName)
        End While
        Return newName
    End Function

End Module
