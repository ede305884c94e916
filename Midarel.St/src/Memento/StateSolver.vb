Namespace Memento
    ''' <summary>
    ''' 状態の履歴を管理し、元に戻す・やり直しを行います。
    ''' The state given to the constructor is the first snapshot; Store adds the current state, and
    ''' Undo / Redo write a stored snapshot back into that same state object.
    ''' </summary>
    Public Class StateSolver(Of T As IState)

        ''' <summary>
        ''' The same object is used for the whole life of the solver. Undo and Redo change its
        ''' contents and never replace it.
        ''' </summary>
        Private ReadOnly _state As T
        Private ReadOnly _maxCount As Integer
        ''' <summary>
        ''' Holds the results of Clone, not the live state. Entry 0 is the state given to the
        ''' constructor.
        ''' </summary>
        Private ReadOnly _history As New List(Of IState)
        ''' <summary>
        ''' Points to the entry that matches the current state. Entries after it can be redone.
        ''' </summary>
        Private _index As Integer

        Public Event Stored As EventHandler
        Public Event Restored As RestoredEventHandler

        Public Sub New(ByVal state As T)
            Me.New(state, Integer.MaxValue)
        End Sub

        ''' <param name="maxCount">元に戻せる最大回数</param>
        Public Sub New(ByVal state As T, ByVal maxCount As Integer)
            _state = state
            ' A negative maxCount is treated as 0.
            _maxCount = Math.Max(maxCount, 0)
            _history.Add(state.Clone())
            _index = 0
        End Sub

        Public ReadOnly Property State As T
            Get
                Return _state
            End Get
        End Property

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return _index > 0
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return _index < _history.Count - 1
            End Get
        End Property

        ''' <summary>現在の状態を記録します。やり直しの履歴は破棄されます。</summary>
        Public Sub Store()
            ' Storing after an undo discards the redo entries. With four entries and _index 1,
            ' RemoveRange(2, 2) leaves entries 0 and 1.
            If _index < _history.Count - 1 Then _history.RemoveRange(_index + 1, _history.Count - _index - 1)
            _history.Add(_state.Clone())
            ' Keeps at most maxCount undo steps. With maxCount 2, a fourth stored state makes the
            ' count 4, so entry 0 is dropped. With maxCount 0, every store leaves only the newest
            ' entry, and CanUndo stays False.
            If _history.Count - 1 > _maxCount Then _history.RemoveAt(0)
            _index = _history.Count - 1
            RaiseEvent Stored(Me, EventArgs.Empty)
        End Sub

        Public Sub Undo()
            If Not Me.CanUndo Then Return
            ' The index moves first, so Restore writes the entry before the current one.
            _index -= 1
            Restore()
        End Sub

        Public Sub Redo()
            If Not Me.CanRedo Then Return
            _index += 1
            Restore()
        End Sub

        Private Sub Restore()
            ' The history entry is passed to the state's own Restore, which decides how its values
            ' are copied.
            _state.Restore(_history(_index))
            ' The event carries the live state object, not the history entry.
            RaiseEvent Restored(Me, New RestoredEventArgs(_state))
        End Sub
    End Class

    ''' <summary>状態が復元されたときのイベント引数です。</summary>
    Public Class RestoredEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds the state that was written back.
        ''' </summary>
        Public Sub New(ByVal state As IState)
            Me.State = state
        End Sub

        Public ReadOnly Property State As IState
    End Class

    ''' <summary>ViewState から復元用の Memento を作ります。</summary>
    Public Interface IViewStateRestoreMementoFactory(Of TMemento, TState)
        ''' <summary>
        ''' The extra references are passed through to the factory as they are.
        ''' </summary>
        Function CreateState(ByVal viewState As TState, ByVal ParamArray otherReferences() As Object) As TMemento
    End Interface

    ''' <summary>ViewState の写しを保持し、それを元の状態に書き戻します。</summary>
    Public Class AirconViewStateMemento
        Private ReadOnly _snapshot As IState

        Public Sub New(ByVal viewState As ViewState)
            ' The snapshot is taken now, so changes made to viewState later are not in it.
            _snapshot = viewState.Clone()
        End Sub

        Public Sub Restore(ByVal target As ViewState)
            ' Writes into the given target, which need not be the object the snapshot came from.
            target.Restore(_snapshot)
        End Sub
    End Class
End Namespace
