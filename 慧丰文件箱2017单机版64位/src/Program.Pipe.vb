Imports System.IO.Pipes
Imports System.Threading

Partial Public Class Program
    Private Shared _IsFirstRun As Boolean

    Shared Sub New()
        ' Windows always has HKCU\SOFTWARE, which IsFirstRun opens; Mono's registry starts without it.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE").Close()
    End Sub

    ''' <summary>
    ''' Serves the pipe "PrisaTraFileBox" for later starts: "ShowFocus" brings the main window forward, any other
    ''' text is a file path to open. A broken message is dropped and the next connection is served.
    ''' </summary>
    Private Shared Sub ReceiveBackMessage()
        Do
            Try
                Using pipeServer As New NamedPipeServerStream("PrisaTraFileBox", PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
                    pipeServer.WaitForConnection()
                    Dim text As String = ReadMessageText(pipeServer)
                    If Not String.IsNullOrEmpty(text) Then HandleMessage(text)
                End Using
            Catch ex As Exception
                Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the UI thread of the main window; before it is up, a path is kept for it.
    ''' </summary>
    Private Shared Sub HandleMessage(ByVal text As String)
        Dim form As Form = If(_application Is Nothing OrElse _application.MainWindow Is Nothing, Nothing, _application.MainWindow.Template)
        If form Is Nothing OrElse form.IsDisposed Then
            If _application IsNot Nothing AndAlso text <> "ShowFocus" Then _application.LoadFile(text)
            Return
        End If
        form.BeginInvoke(New Action(
            Sub()
                If text = "ShowFocus" Then
                    If form.WindowState = FormWindowState.Minimized Then form.WindowState = FormWindowState.Normal
                    form.Show()
                    form.BringToFront()
                    form.Activate()
                Else
                    _application.LoadFile(text)
                End If
            End Sub))
    End Sub
End Class
