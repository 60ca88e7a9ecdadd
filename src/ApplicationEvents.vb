Namespace My

    ''' <summary>
    ''' The application framework (MyType WindowsForms) starts Form1 as the main form through its
    ''' default instance, so My.Forms.Form1 and the Form1.X reads of the other forms are the running
    ''' window. Form1_Load shows the splash screen itself (SplashEMS).
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.EasyMediaSelection.Form1
        End Sub

        ''' <summary>
        ''' Shows an error no handler caught with the texts Form1 loads for it (myAppError*), which
        ''' blame a file or folder outside the program, and lets the program go on.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MsgBox(Form1.myAppErrorLabel & vbCrLf & vbCrLf & Form1.myAppErrorReason & vbCrLf & vbCrLf & e.Exception.Message, MsgBoxStyle.Critical, Form1.myAppErrorTitle)
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
