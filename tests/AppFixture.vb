Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Runs the program's main window, as its start does, on a UI thread of its own, with a folder of
''' test files; tests act on it through Run, which executes on that thread.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ems-tests-" & Guid.NewGuid.ToString("N"))
    Friend ReadOnly Music As String
    Friend Form As EasyMediaSelection.Form1
    Private ReadOnly uiThread As Thread

    Public Sub New()
        Music = Path.Combine(Root, "music")
        Directory.CreateDirectory(Music)
        For Each n In {"a", "b", "c"}
            MediaTagsTests.writeMp3(Path.Combine(Music, n & ".mp3"), "Song " & n, "Artist " & n, "Album")
        Next
        File.WriteAllText(Path.Combine(Music, "notes.txt"), "not music")
        File.WriteAllBytes(Path.Combine(Music, "clip.mp4"), New Byte(1023) {})
        Using bmp As New Drawing.Bitmap(64, 48)
            bmp.Save(Path.Combine(Music, "photo.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The destination defaults to the user's music folder, which Windows always has.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
        Dim ready As New ManualResetEventSlim
        Dim failure As Exception = Nothing
        uiThread = New Thread(Sub()
                                  Form = EasyMediaSelection.My.MyProject.Forms.Form1
                                  AddHandler Form.Shown, Sub() ready.Set()
                                  Try
                                      Application.Run(Form)
                                  Catch ex As Exception
                                      failure = ex
                                      ready.Set()
                                  End Try
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        If Not ready.Wait(60000) Then Throw New TimeoutException("the main window did not open")
        If failure IsNot Nothing Then Throw New InvalidOperationException("the main window failed to open", failure)
        Drop("txtPath", "dropPathIn_DragDrop", Music)
        Dim answering As New Thread(AddressOf answerMessages)
        answering.IsBackground = True
        answering.Start()
    End Sub

    ''' <summary>
    ''' The texts of the message boxes the window showed, each answered with its default button.
    ''' </summary>
    Friend ReadOnly Messages As New List(Of String)

    Private Sub answerMessages()
        Do
            Thread.Sleep(200)
            Try
                Form.Invoke(Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                    If f.GetType.Name <> "MessageBoxForm" Then Continue For
                                    Dim text = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                    SyncLock Messages
                                        Messages.Add(CStr(text?.GetValue(f)))
                                    End SyncLock
                                    f.Close()
                                Next
                            End Sub)
            Catch
                If Form Is Nothing OrElse Form.IsDisposed Then Exit Do
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs an action on the UI thread and lets the window handle what it queued.
    ''' </summary>
    Friend Sub Run(act As Action)
        Form.Invoke(act)
        Settle()
    End Sub

    Friend Function Run(Of T)(fn As Func(Of T)) As T
        Dim res As T = CType(Form.Invoke(fn), T)
        Settle()
        Return res
    End Function

    ''' <summary>
    ''' Waits until the window is idle: no file job running and the UI queue handled.
    ''' </summary>
    Private Shared ReadOnly searching As FieldInfo = GetType(EasyMediaSelection.Form1).GetField("searchingPaths", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly scanner As PropertyInfo = GetType(EasyMediaSelection.Form1).GetProperty("searchWorker", BindingFlags.Instance Or BindingFlags.NonPublic)

    Friend Sub Settle(Optional timeoutMs As Integer = 20000)
        Dim until = Date.Now.AddMilliseconds(timeoutMs)
        Do
            Thread.Sleep(100)
            Dim busy As Boolean = CBool(Form.Invoke(Function()
                                                        Dim scan = CType(scanner.GetValue(Form), System.ComponentModel.BackgroundWorker)
                                                        Return Form.processingFile OrElse CBool(searching.GetValue(Form)) OrElse (scan IsNot Nothing AndAlso scan.IsBusy)
                                                    End Function))
            If Not busy Then Exit Do
        Loop While Date.Now < until
        Form.Invoke(Sub() Application.DoEvents())
    End Sub

    ''' <summary>
    ''' Calls a member of the window that only the window itself reaches, on the UI thread.
    ''' </summary>
    Friend Function Call0(name As String, ParamArray args() As Object) As Object
        ' ByRef parameters come back in args.
        Dim m As MethodInfo = GetType(EasyMediaSelection.Form1).GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public) _
            .First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Return Run(Function() m.Invoke(Form, args))
    End Function

    Friend Function Field(name As String) As Object
        ' A WithEvents field is a property over a hidden field.
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = GetType(EasyMediaSelection.Form1).GetProperty(name, flags)
        If p IsNot Nothing Then Return Run(Function() p.GetValue(Form))
        Dim f As FieldInfo = GetType(EasyMediaSelection.Form1).GetField(name, flags)
        Return Run(Function() f.GetValue(Form))
    End Function

    ''' <summary>
    ''' Drops a path on a control of the window, as a user drops a file or folder from outside.
    ''' </summary>
    Friend Sub Drop(controlName As String, handler As String, path As String)
        ' Folders the test just made make the folder watcher rescan the tree; that rescan ends
        ' first, so it can't put back the folder it started from.
        Thread.Sleep(300)
        Settle()
        Dim data As New DataObject(DataFormats.FileDrop, New String() {path})
        Dim ctrl As Object = Field(controlName)
        Call0(handler, ctrl, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.Copy))
    End Sub

    Friend Function Items() As String()
        Return Run(Function() Enumerable.Range(0, Form.File1.Items.Count).Select(Function(i) CStr(Form.File1.Items(i))).ToArray)
    End Function

    Friend Sub Key(k As Keys)
        Call0("Form1_KeyDown", Form, New KeyEventArgs(k))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Form.Invoke(Sub() Form.Close())
        Catch
        End Try
        uiThread.Join(20000)
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("app")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
