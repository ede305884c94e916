' Starts the application as a single instance: a named mutex taken from the executable's file name
' makes a second launch exit at once. While a splash window shows, the parameter is read, option
' defaults are set, the language and string resources are loaded, and saved options are restored
' when possible. The main window then runs with that parameter, which is written back once it
' closes.
Option Strict On

Imports System.IO
Imports System.Threading
Imports Midarel.St.Entity
Imports Midarel.St.Manager

Friend Module Startup
    <STAThread>
    Public Sub Main()
        '多重起動を禁止する。
        Dim mutexName As String = Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        Dim mutex = New Mutex(False, mutexName)

        ' A zero timeout returns at once; False means another process already owns the mutex of
        ' this name.
        If Not mutex.WaitOne(0, False) Then
            Exit Sub
        End If

        Dim parameter As Parameter = Nothing
        Dim splash As New SplashWindow
        Call splash.ShowSplash(
        Sub()
            parameter = ReadParameter()
            SetDefault(parameter)
            SetPreference(parameter)
            ' Restoring runs only after the defaults and language are set.
            If parameter.CanRestoreOptions Then
                parameter.RestoreOptions()
            End If
        End Sub)

        'メインウインドウの表示
        Dim wnd As New MainWindow With {.Parameter = parameter}
        Application.Run(wnd)
        ' Application.Run blocks, so saving happens only after the main window closes.
        WriteParameter(parameter)

        ' Keeps the mutex reachable so collection cannot drop it during Application.Run.
        GC.KeepAlive(mutex)
        'Mutexの解放
        mutex.ReleaseMutex()
    End Sub

    '設定項目
    Private Sub SetDefault(parameter As Parameter)
        OptionEntityInitializer.Initialize(parameter.Project.OptionEntity,
                                          TemperatureSourceCondition.Create(parameter.Project.Frequency,
                                                                      parameter.Project.Customer,
                                                                      parameter.Project.Vendor,
                                                                      parameter.Project.OptionEntity.View.TemperatureUnit,
                                                                      parameter.IsProfessionalMode))
    End Sub

    '環境設定
    Private Sub SetPreference(parameter As Parameter)
        Preference.Language = parameter.Project.Language

        OptionStrings.LoadResource()
        TemperatureStrings.LoadResource()

        ' Keeps Preference.Language in step with later project language changes.
        AddHandler parameter.Project.LanguageChanged,
        Sub(s, e)
            Preference.Language = parameter.Project.Language
        End Sub
    End Sub

    Private Function ReadParameter() As Parameter
        Return (New ParameterManager).Read()
    End Function

    Private Sub WriteParameter(parameter As Parameter)
        Dim parameterController = New ParameterManager
        parameterController.Write(parameter)
    End Sub
End Module
