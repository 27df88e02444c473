Imports System.IO
Imports System.IO.Pipes
Imports System.Reflection
Imports Microsoft.Win32
Imports PrisaTra.BaseDC
Imports PrisaTra.FileBox.Simple.Module.Win
Imports 慧丰文件箱2017单机版64位

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProgramTests
    Private Shared Function Member(name As String) As MemberInfo
        ' Single expects exactly one non-public Shared member with this name.
        Return GetType(Program).GetMember(name, BindingFlags.NonPublic Or BindingFlags.Static).Single()
    End Function
    Private Shared Function CallPrivate(name As String, ParamArray args As Object()) As Object
        Try
            Return CType(Member(name), MethodInfo).Invoke(Nothing, args)
        Catch e As TargetInvocationException
            ' Rethrows the real exception so that tests can check its type and message, as
            ' APipeMessageIsLengthThenText does.
            Throw e.InnerException
        End Try
    End Function

    Private Shared Sub ChooseLanguage(name As String)
        RunAnswering(Sub() Call New SelectLanguage().ShowDialog(),
                     Sub(form)
                         Dim box = form.Controls.OfType(Of ComboBox)().Single()
                         ' A Nothing name closes the dialog without making a choice.
                         If name Is Nothing Then form.Close() : Return
                         box.SelectedItem = box.Items.Cast(Of KeyValuePair(Of String, String)).Single(Function(i) i.Key = name)
                         CType(form.AcceptButton, Button).PerformClick()
                     End Sub)
    End Sub

    <Fact>
    Public Sub FirstStartAsksTheLanguageOnceAndTheNextStartUsesTheChoice()
        Program.IsFirstRun()
        ' Removes the program's whole registry key so that the next IsFirstRun sees a first start.
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\PrisaTra", False)
        MyLanguage = "cn"
        ' IsFirstRun itself records the run: it gives True once and False on the next call.
        Assert.True(Program.IsFirstRun())
        Assert.False(Program.IsFirstRun())
        ChooseLanguage("en")
        ' Choosing "en" sets MyLanguage and leaves EndApp False.
        Assert.Equal(Tuple.Create("en", False), Tuple.Create(MyLanguage, EndApp))
        MyLanguage = "cn"
        ' A later start reads the stored choice back, replacing the "cn" set just before.
        Assert.False(Program.IsFirstRun())
        Assert.Equal("en", MyLanguage)
        ChooseLanguage(Nothing)
        ' Closing the dialog without a choice sets EndApp.
        Assert.True(EndApp)
    End Sub

    <Fact>
    Public Sub TheRegistrationProgramStartsOnTheFirstRunOnly()
        Dim marker = FakeProgram("注册打开方式.exe")
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\PrisaTra", False)
        ' CheckFirstRun works from the _IsFirstRun field, which is filled here from IsFirstRun
        ' after the key was wiped, so it is True this time.
        CType(Member("_IsFirstRun"), FieldInfo).SetValue(Nothing, Program.IsFirstRun())
        Program.CheckFirstRun()
        Assert.Equal("run " & vbLf, WaitForFile(marker))
        File.Delete(marker)
        CType(Member("_IsFirstRun"), FieldInfo).SetValue(Nothing, Program.IsFirstRun())
        Program.CheckFirstRun()
        ' The program starts asynchronously, so the test waits before it concludes from the
        ' missing marker that nothing was started.
        Threading.Thread.Sleep(500)
        Assert.False(File.Exists(marker))
    End Sub

    ''' <summary>Writes raw bytes to a pipe server and reads one message with the program's reader.</summary>
    Private Shared Function Read(bytes As Byte()) As String
        ' A GUID in the name keeps each call on its own pipe.
        Dim name = "FileBoxTest" & Guid.NewGuid().ToString("N")
        Using server As New NamedPipeServerStream(name, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
            ' The client connects and writes on another task while this thread waits for the
            ' connection; disposing the client closes its end of the pipe after the bytes.
            Dim writer = Threading.Tasks.Task.Run(Sub()
                                                      Using client As New NamedPipeClientStream(".", name, PipeDirection.InOut)
                                                          client.Connect(2000)
                                                          client.Write(bytes, 0, bytes.Length)
                                                      End Using
                                                  End Sub)
            server.WaitForConnection()
            ' Waiting for the writer ensures that every byte is in the pipe and the client has
            ' closed before the reader starts.
            writer.Wait()
            Return CStr(CallPrivate("ReadMessageText", server))
        End Using
    End Function

    <Fact>
    Public Sub APipeMessageIsLengthThenText()
        ' A 4-byte little-endian length (10) followed by 10 bytes of text in the default encoding
        ' yields that text.
        Assert.Equal("C:\a b.pdf", Read({10, 0, 0, 0}.Select(Function(b) CByte(b)).Concat(Text.Encoding.Default.GetBytes("C:\a b.pdf")).ToArray()))
        ' Fewer than four length bytes give Nothing.
        Assert.Null(Read({5, 0}))
        ' Bytes 00 00 00 80 form a negative Int32 length, which is refused with the message
        ' checked here.
        Assert.Equal("进程通讯故障", Assert.Throws(Of Exception)(Function() Read({0, 0, 0, &H80})).Message)
        ' A length of 5 with only two text bytes following is refused the same way.
        Assert.Equal("进程通讯故障", Assert.Throws(Of Exception)(Function() Read({5, 0, 0, 0, 65, 66})).Message)
    End Sub

    <Fact>
    Public Sub ASecondStartHandsOverItsMessageToTheRunningOne()
        ' The receiver runs on a background thread so that it cannot keep the test process alive.
        Dim listener As New Threading.Thread(Sub() CallPrivate("ReceiveBackMessage")) With {.IsBackground = True}
        listener.Start()
        Dim app = StartApp()
        ' The receiver reaches the application through the _application field, so this test's app
        ' is stored there.
        CType(Member("_application"), FieldInfo).SetValue(Nothing, app)
        Dim form = app.MainWindow.Template
        form.WindowState = FormWindowState.Minimized
        Dim client As NamedPipeClientStream = Nothing
        ' GetNamedPipe gives Nothing until the receiver is listening, so it is retried up to 20
        ' times.
        For i = 1 To 20
            client = CType(CallPrivate("GetNamedPipe"), NamedPipeClientStream)
            If client IsNot Nothing Then Exit For
        Next
        CallPrivate("SendNamedPipeMessage", client, "ShowFocus")
        client.Dispose()
        ' The window is restored through the message loop, so events are pumped for up to 40 × 50
        ' ms = 2 s.
        For i = 1 To 40
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            If form.WindowState = FormWindowState.Normal Then Exit For
        Next
        Assert.Equal(FormWindowState.Normal, form.WindowState)
        app.ShowViewStrategy.CloseAllWindows()
    End Sub
End Class
