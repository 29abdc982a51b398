Namespace My

    ''' <summary>
    ''' The application: the start sets the settings and databases going, then form1HE is the main
    ''' window.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            modStart.Starten(AppDomain.CurrentDomain.BaseDirectory)
        End Sub

        ''' <summary>
        ''' An error no handler caught is shown and the program goes on, as a Windows Forms program
        ''' does without the application framework (under Mono the framework would end it).
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MsgBox(e.Exception.Message)
            e.ExitApplication = False
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.EPA.form1HE
        End Sub

    End Class

End Namespace
