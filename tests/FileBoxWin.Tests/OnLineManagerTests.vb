Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Microsoft.Win32
Imports PrisaTra.FileBox.Simple.Module.Win

''' <summary>
''' Works on the program's key under the current user's registry, so the counter's state carries
''' over between runs.
''' </summary>
Public Class OnLineManagerTests
    <Fact>
    Public Sub TheOfflineCounterGetsAddsAndSets()
        Registry.CurrentUser.CreateSubKey("SOFTWARE").Close()
        ' The False argument keeps the delete from throwing when the key is missing, so the
        ' counter always starts absent, which reads as 0.
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\PrisaTra\FileBox\NoOnLineCount", False)
        Assert.Equal(0, OnLineManager.GetNotOnLineCount())
        ' A value that is only spaces also reads as 0.
        OnLineManager.GetRegKey("NoOnLineCount").SetValue("", "  ")
        Assert.Equal(0, OnLineManager.GetNotOnLineCount())
        ' AddNotOnLineCount returns the new count: 1, then 2.
        Assert.Equal(1, OnLineManager.AddNotOnLineCount())
        Assert.Equal(2, OnLineManager.AddNotOnLineCount())
        ' A negative count is stored as the string "0".
        OnLineManager.SetNotOnLineCount(-5)
        Assert.Equal("0", Registry.CurrentUser.OpenSubKey("SOFTWARE\PrisaTra\FileBox\NoOnLineCount").GetValue(""))
        OnLineManager.GetRegKey("NoOnLineCount").SetValue("", "many")
        ' A value that is not a number makes the getter throw FormatException.
        Assert.Throws(Of FormatException)(Function() OnLineManager.GetNotOnLineCount())
    End Sub

    Private Shared Function Connect(host As String, port As Integer) As Boolean
        ' ConnectRemoteHost is private and Shared, so it is called through reflection with Nothing
        ' as the target.
        Return CBool(GetType(OnLineManager).GetMethod("ConnectRemoteHost", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {host, port}))
    End Function

    <Fact>
    Public Sub ConnectRemoteHostTellsWhetherTheHostAcceptsAConnection()
        ' Port 0 lets the system pick a free port, which is read back below.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Assert.True(Connect("127.0.0.1", port))
        listener.Stop()
        ' Once the listener stops, the connection is refused and the method returns False; an
        ' empty host name also gives False.
        Assert.False(Connect("127.0.0.1", port))
        Assert.False(Connect("", port))
    End Sub
End Class
