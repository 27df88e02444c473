' Keeps an offline-launch counter as a string in the default value of a per-user registry subkey.
' GetRegKey opens, or creates where missing, each level below HKCU\SOFTWARE and returns the final
' key still open. The public counter methods wrap that key in Using and pass it to private
' overloads, which do the reading and writing. ConnectRemoteHost tests TCP reachability of the
' fixed host and port.
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32

''' <summary>
''' Keeps a per-user count of offline launches under HKCU\SOFTWARE\PrisaTra\FileBox\NoOnLineCount. It
''' also checks whether the support host accepts a TCP connection.
''' </summary>
Public Module OnLineManager
    Private Const CompanyName As String = "PrisaTra"
    Private Const ProductName As String = "FileBox"
    Private Const NoOnLineCountKey As String = "NoOnLineCount"
    Private Const RemoteServerHost As String = "support.example"
    Private Const RemoteServerPort As Integer = 80

    Public Const myMaxUseCount As Integer = 10000

    ''' <summary>
    ''' This is in milliseconds and applies to Receive calls; the Connect below does not use it.
    ''' </summary>
    Private Const myReceiveTimeout As Integer = 300

    #Region "GetNotOnLineCount获取不连接网络次数"
    Public Function GetNotOnLineCount() As Integer
        Using myRegKey As RegistryKey = GetRegKey(NoOnLineCountKey)
            Return GetNotOnLineCount(myRegKey)
        End Using
    End Function

    ''' <summary>
    ''' A missing or blank default value counts as 0. Any other text goes through Convert.ToInt32,
    ''' so "7" gives 7, while non-numeric text throws FormatException.
    ''' </summary>
    Private Function GetNotOnLineCount(ByVal myRegKey As RegistryKey) As Integer
        Dim obj As Object = myRegKey.GetValue("")

        If obj Is Nothing Then
            Return 0
        End If

        Dim myValueString As String = obj.ToString

        If String.IsNullOrWhiteSpace(myValueString) = True Then 
            Return 0
        End If

        Return Convert.ToInt32(myValueString)
    End Function
    #End Region

    #Region "SetNotOnLineCount设置不连接网络次数"
    ''' <summary>
    ''' Negative input is clamped before it is stored, so -3 is written as "0".
    ''' </summary>
    Public Sub SetNotOnLineCount(ByVal myValue As Integer)
        If myValue < 0 Then
            myValue = 0
        End If

        Using myRegKey As RegistryKey = GetRegKey(NoOnLineCountKey)
            myRegKey.SetValue("", myValue.ToString())
        End Using
    End Sub
    #End Region

    #Region "AddNotOnLineCount增加不连接网络次数"
    Public Function AddNotOnLineCount() As Integer
        Using myRegKey As RegistryKey = GetRegKey(NoOnLineCountKey)
            Return AddNotOnLineCount(myRegKey)
        End Using
    End Function

    ''' <summary>
    ''' Reads, increments and writes back through the same open key. For example, a stored "4"
    ''' becomes "5" and 5 is returned.
    ''' </summary>
    Private Function AddNotOnLineCount(ByVal myRegKey As RegistryKey) As Integer
        Dim myValue As Integer = GetNotOnLineCount(myRegKey)
        myValue = myValue + 1
        myRegKey.SetValue("", myValue.ToString())

        Return myValue
    End Function
    #End Region

    #Region "GetRegKey获取RegistryKey"
    ''' <summary>
    ''' SOFTWARE is opened writable, and the company, product and named subkeys are each created
    ''' with read/write access if absent. The returned key is owned by the caller, who must dispose
    ''' it.
    ''' </summary>
    Public Function GetRegKey(ByVal myKeyName As String) As RegistryKey
        Dim tmpReg As RegistryKey = Registry.CurrentUser
        Dim myRegKey As RegistryKey

        Dim mySoftware As RegistryKey = tmpReg.OpenSubKey("SOFTWARE", True)

        Dim myCompany As RegistryKey = mySoftware.OpenSubKey(CompanyName, True)

        If myCompany Is Nothing Then
            myCompany = mySoftware.CreateSubKey(CompanyName, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If

        Dim myProduct As RegistryKey = myCompany.OpenSubKey(ProductName, True)

        If myProduct Is Nothing Then
            myProduct = myCompany.CreateSubKey(ProductName, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If

        myRegKey = myProduct.OpenSubKey(myKeyName, True)

        If myRegKey Is Nothing Then
            myRegKey = myProduct.CreateSubKey(myKeyName, RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If
        ' Only the intermediate keys are closed here; the leaf key stays open for the caller.
        myProduct.Close() : myCompany.Close() : mySoftware.Close()

        Return myRegKey
    End Function
    #End Region

    #Region "连接公司服务器"


    Public Function ConnectRemoteHost() As Boolean
        Return ConnectRemoteHost(RemoteServerHost, RemoteServerPort)
    End Function

    ''' <summary>
    ''' Returns False when DNS resolution throws or returns no addresses, or when Connect throws. It
    ''' returns True only after a successful connection, which is closed immediately.
    ''' </summary>
    Private Function ConnectRemoteHost(ByVal myRemoteHost As String, ByVal myRemotePort As Integer) As Boolean
        Dim socket As Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        socket.ReceiveTimeout = myReceiveTimeout

        Dim myIPAdresses() As IPAddress
        Try
            myIPAdresses = Dns.GetHostAddresses(myRemoteHost)
        Catch
            Return False
        End Try

        If myIPAdresses Is Nothing OrElse myIPAdresses.Length = 0 Then
            Return False
        End If

        ' Only the first resolved address is tried. Because the socket is IPv4, an IPv6 first
        ' address makes Connect throw, which returns False.
        Dim remoteEP As IPEndPoint = New IPEndPoint(myIPAdresses(0), myRemotePort)

        Try
            socket.Connect(remoteEP)
        Catch
            Return False
        End Try

        socket.Close()

        Return True 
    End Function
    #End Region
End Module
