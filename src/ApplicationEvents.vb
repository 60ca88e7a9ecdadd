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

    End Class

End Namespace
