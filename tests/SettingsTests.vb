Imports System.Windows.Forms
Imports EasyMediaSelection

<Collection("app")>
Public Class SettingsTests
    Private ReadOnly app As AppFixture

    Public Sub New(app As AppFixture)
        Me.app = app
    End Sub

    ''' <summary>
    ''' Opens the settings dialog from its button, lets edit change its controls, then closes it
    ''' with the button the user presses.
    ''' </summary>
    Private Sub useSettingsDialog(edit As Action(Of Form2), closeWith As Func(Of Form2, Button))
        ' The dialog is the form's own SettingsFrm instance, so the same object is watched for
        ' Visible and then edited.
        Dim dlg As Form2 = CType(app.Field("SettingsFrm"), Form2)
        ' BeginInvoke queues the click and returns at once. The test thread stays free to poll for
        ' the dialog even if the click's handler does not return until the dialog closes.
        app.Form.BeginInvoke(New Action(Sub() app.Form.cmdSetButtons.PerformClick()))
        Dim until = Date.Now.AddSeconds(20)
        ' Polls every 100 ms for at most 20 seconds. If the dialog never shows, the edit and the
        ' close still run on it.
        Do Until CBool(app.Form.Invoke(Function() dlg.Visible)) OrElse Date.Now > until
            Threading.Thread.Sleep(100)
        Loop
        app.Form.Invoke(Sub()
                            edit(dlg)
                       closeWith(dlg).PerformClick()
                   End Sub)
        app.Settle()
    End Sub

    <Fact>
    Public Sub OkInTheDialogRenamesTheSelectionButtonAtOnceAndCancelChangesNothing()
        Dim before As String = app.Run(Function() app.Form.cmdBtn1.Text)
        ' The dialog's current wordBtn1 is kept so the Finally can write it back with OK. After
        ' that, the button text must match its starting value.
        Dim word As String = CType(app.Field("SettingsFrm"), Form2).wordBtn1
        Try
            useSettingsDialog(Sub(d) d.Text1.Text = "Keep&ers", Function(d) d.cmdOk)
            Assert.Equal("Keep&ers", app.Run(Function() app.Form.cmdBtn1.Text))
            useSettingsDialog(Sub(d) d.Text1.Text = "Other", Function(d) d.cmdCancel)
            Assert.Equal("Keep&ers", app.Run(Function() app.Form.cmdBtn1.Text))
        Finally
            useSettingsDialog(Sub(d) d.Text1.Text = word, Function(d) d.cmdOk)
        End Try
        Assert.Equal(before, app.Run(Function() app.Form.cmdBtn1.Text))
    End Sub

    <Fact>
    Public Sub WrittenSettingsAreReadBackAtTheNextStart()
        Dim dlg As Form2 = CType(app.Field("SettingsFrm"), Form2)
        ' Writing the settings and then setting up a new Form2 checks that the fields read back
        ' equal the ones written.
        Dim again As Form2 = app.Run(Function()
                                         dlg.writeSettings()
                                         Dim f As New Form2
                                         f.settingUp()
                                         Return f
                                     End Function)
        Assert.Equal(dlg.wordBtn1, again.wordBtn1)
        Assert.Equal(dlg.actionType, again.actionType)
        Assert.Equal(dlg.mediaType, again.mediaType)
        Assert.Equal(dlg.appBackcolor, again.appBackcolor)
    End Sub
End Class
