' Fills a null ShieldWireDrawingCheck from the frame options of the initial parameters; a set
' value, even False, is kept.
Namespace Manager.Interchanger
Public Module ShieldWireDrawingInterchangerHelper

    Public Sub FixOutputSetting(frame As Midarel.Entity.FrameOptionEntity)

        'NULLチェック
        If frame.ShieldWireDrawingCheck.HasValue Then
            Return
        End If

        Dim initializeParameter As Midarel.St.Entity.Parameter
        Dim initalParameterManager As New InitialParameterManager
        ' The initial parameters are read again on every call.
        initializeParameter = initalParameterManager.Read
        frame.ShieldWireDrawingCheck = initializeParameter.Project.OptionEntity.Frame.ShieldWireDrawingCheck

    End Sub
End Module
End Namespace
