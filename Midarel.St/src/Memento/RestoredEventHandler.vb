' Event delegate following the .NET pattern of a sender plus RestoredEventArgs.
Namespace Memento
    Public Delegate Sub RestoredEventHandler(ByVal sender As Object, ByVal e As RestoredEventArgs)
End Namespace
