' Starts the desktop file-box application as a single instance built on the DevExpress XAF
' WinForms framework. At launch it tries the local named pipe "PrisaTraFileBox". If that connects,
' the file path from the command line, or "ShowFocus", is forwarded to the running copy and this
' process exits. Otherwise it settles first-run state and the UI language in the current user's
' registry, configures a SQLite database file beside the executable, starts a background receiving
' thread and runs the application. Pipe messages are a 4-byte little-endian length followed by
' text in Encoding.Default, written by SendNamedPipeMessage and parsed by ReadMessageText.
Option Compare Text

Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Pipes
Imports System.Text
Imports System.Threading
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Security
Imports DevExpress.ExpressApp.Win
Imports DevExpress.ExpressApp.Win.Utils
Imports DevExpress.Persistent.Base
Imports DevExpress.XtraSplashForm
Imports Microsoft.Win32
Imports DevExpress.Utils
Imports DevExpress.Xpo.DB
Imports System.Reflection.Emit
Imports DevExpress.Persistent.Base.General
Imports PrisaTra.BaseDC
Imports PrisaTra.FileBox.Simple.Module.Win
Imports DevExpress.ExpressApp.Validation
Imports DevExpress.ExpressApp.Xpo
Imports DevExpress.ExpressApp.ConditionalAppearance
Imports DevExpress.ExpressApp.AuditTrail

Partial Public Class Program
    Private Shared _BackThread As Thread
    Private Shared _application As SimpleWindowsFormsApplication
    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main(ByVal arguments() As String)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim objFileName As String = Nothing

        ' Only an argument that names an existing file is kept, so an invalid path behaves like a
        ' plain launch.
        If arguments IsNot Nothing AndAlso
            arguments.Length > 0 AndAlso
            IO.File.Exists(arguments(0)) Then
            objFileName = arguments(0)
        End If

        Dim pipeClient As NamedPipeClientStream =
            GetNamedPipe()

        ' A successful connection means another instance is already listening, so this one only
        ' forwards its request and quits before any UI or database setup.
        If pipeClient IsNot Nothing Then
            If Not String.IsNullOrEmpty(objFileName) Then
                SendNamedPipeMessage(pipeClient, objFileName)
            Else
                SendNamedPipeMessage(pipeClient, "ShowFocus")
            End If
            Exit Sub
        End If

        ' IsFirstRun writes to the registry as it checks, so it is called once and its answer is
        ' kept for CheckFirstRun.
        _IsFirstRun = IsFirstRun()
        If _IsFirstRun Then
            Dim wfmSelectLanguage As New SelectLanguage
            wfmSelectLanguage.ShowDialog()
        End If
        ' EndApp is tested only after the optional language dialog has closed.
        If EndApp Then
            Application.Exit()
            Exit Sub
        End If

        EditModelPermission.AlwaysGranted = False

        ' The log folder must be assigned before Initialize.
        Tracing.LocalUserAppDataPath = Application.LocalUserAppDataPath
        Tracing.Initialize()

        _application = New SimpleWindowsFormsApplication()
        ' The handler returns MyLanguage, so the language settled by IsFirstRun or the dialog
        ' reaches the framework.
        AddHandler _application.CustomizeLanguage, AddressOf application_CustomizeLanguage
        _application.SplashScreen = New DXSplashScreen(GetType(FileBoxSplashForm))

        ' The entry's presence is all that is checked; its value is replaced by a SQLite file in
        ' the startup folder.
        If ConfigurationManager.ConnectionStrings("ConnectionString") IsNot Nothing Then
            _application.ConnectionString = SQLiteConnectionProvider.GetConnectionString(Path.Combine(Application.StartupPath, "PrisaTra.FlieBox.FBD"))
        End If

        ' The database schema is updated on every start without prompting.
        _application.DatabaseUpdateMode = DatabaseUpdateMode.UpdateDatabaseAlways

        CheckFirstRun()

        If objFileName IsNot Nothing Then _application.LoadFile(objFileName)

        _BackThread = New Thread(AddressOf ReceiveBackMessage)
        ' As a background thread it does not keep the process alive after the main window closes.
        _BackThread.IsBackground = True
        _BackThread.Start()

        Try
            _application.Setup()

            ' These cache options are set after Setup but before Start.
            _application.EnableModelCache = True
            _application.DelayedViewItemsInitialization = True
            ModelCacheManager.UseMultithreadedLoading = True
            ModelCacheManager.SkipEmptyNodes = False

            _application.Start()
        Catch e As Exception
            ' Any failure in Setup or Start goes to the framework's exception handler rather than
            ' ending Main silently.
            _application.HandleException(e)
        End Try
    End Sub

    Private Shared Sub application_CustomizeLanguage(sender As Object, e As CustomizeLanguageEventArgs)
        e.LanguageName = MyLanguage
    End Sub

    ''' <summary>
    ''' On first run only, launches the helper program in the startup folder and does not wait for
    ''' it to finish.
    ''' </summary>
    Public Shared Sub CheckFirstRun()
        If _IsFirstRun Then
            Dim Info As New ProcessStartInfo()
            Info.FileName = Path.Combine(Application.StartupPath, "注册打开方式.exe")
            Info.Arguments = ""
            Process.Start(Info)
        End If
    End Sub


    ''' <summary>
    ''' 判断是否首次运行,内部写入注册表记录
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function IsFirstRun() As Boolean
        '首次运行检测
        Dim rgstryCU As RegistryKey = Microsoft.Win32.Registry.CurrentUser
        Dim SOFTWARE As RegistryKey = rgstryCU.OpenSubKey("SOFTWARE", True)
        Dim PrisaTra As RegistryKey = SOFTWARE.OpenSubKey("PrisaTra", True)
        If PrisaTra Is Nothing Then
            PrisaTra = SOFTWARE.CreateSubKey("PrisaTra", RegistryKeyPermissionCheck.ReadWriteSubTree)
        End If
        Dim myPath As String = "FileBox"
        Dim xiang As RegistryKey = PrisaTra.OpenSubKey(myPath, True)
        If xiang Is Nothing Then
            xiang = PrisaTra.CreateSubKey(myPath)
        End If
        Dim FirstRun As RegistryKey = xiang.OpenSubKey("FirstRun", True)
        If FirstRun Is Nothing Then
            FirstRun = xiang.CreateSubKey("FirstRun")
        End If
        ' The empty name reads the key's default value; "False" there marks that the first run has
        ' already happened.
        Dim FirstRunValue As Object = FirstRun.GetValue("")
        Dim IsFirst As Boolean = False
        Dim Language As RegistryKey = xiang.OpenSubKey("Language", True)
        If FirstRunValue Is Nothing Then
            IsFirst = True
            FirstRun.SetValue("", "False")

            If Language Is Nothing Then Language = xiang.CreateSubKey("Language")
            Dim LanguageValue As Object = Language.GetValue("")
            If LanguageValue Is Nothing Then Language.SetValue("", MyLanguage)
        Else
            ' With Option Compare Text this comparison ignores case; any other stored value is
            ' treated like a first run again.
            If FirstRunValue = "False" Then
                IsFirst = False
                ' An existing install with no Language key gets the language dialog, and its
                ' result is saved.
                If Language Is Nothing Then
                    Dim wfmSelectLanguage As New SelectLanguage
                    wfmSelectLanguage.ShowDialog()
                    Language = xiang.CreateSubKey("Language")
                    Dim LanguageValue As Object = Language.GetValue("")
                    If LanguageValue Is Nothing Then Language.SetValue("", MyLanguage)
                Else
                    If Language.GetValue("") Is Nothing Then
                        If MyLanguage IsNot Nothing AndAlso MyLanguage IsNot Language.GetValue("") Then
                            Language.SetValue("", MyLanguage)
                        End If
                    Else
                        ' A stored language overrides MyLanguage for this session.
                        MyLanguage = CStr(Language.GetValue(""))
                    End If
                End If
            Else
                IsFirst = True
                FirstRun.SetValue("", "False")

                If Language Is Nothing Then Language = xiang.CreateSubKey("Language")
                Dim LanguageValue As Object = Language.GetValue("")
                If LanguageValue Is Nothing Then Language.SetValue("", MyLanguage)
            End If
        End If
        Return IsFirst
    End Function

    '创建命名管道, C/S双向通讯模式
    Private Shared Function ReadMessageText(ByVal pipeServer As NamedPipeServerStream) As String
        '前4字节为长度信息
        Dim lengthBuffer As Byte() = New Byte(3) {}
        ' A stream ending inside the 4-byte prefix returns Nothing rather than throwing.
        For i As Integer = 0 To 4 - 1
            Dim b As Integer = pipeServer.ReadByte()
            If b >= 0 Then lengthBuffer(i) = CByte(b) Else Return Nothing
        Next
        ' The prefix is read low byte first; bytes 44,1,0,0 give 44 + 1×256 = 300.
        Dim len As Integer = CInt(lengthBuffer(0)) + (CInt(lengthBuffer(1)) << 8) + (CInt(lengthBuffer(2)) << 16) + (CInt(lengthBuffer(3)) << 24)
        ' A top byte of 128 or more makes the length negative.
        If len < 0 Then Throw New System.Exception("进程通讯故障")
        '读取正文
        Using buffer As New MemoryStream()
            For i As Integer = 0 To len - 1
                Dim b As Integer = pipeServer.ReadByte()
                ' A stream ending before the declared length is treated as a communication
                ' failure.
                If b >= 0 Then buffer.WriteByte(CByte(b)) Else Throw New System.Exception("进程通讯故障")
            Next
            ' The text decodes with the same Encoding.Default the sender uses.
            Return System.Text.Encoding.Default.GetString(buffer.ToArray())
        End Using
    End Function

    Private Shared Function GetNamedPipe() As NamedPipeClientStream
        Dim Result As NamedPipeClientStream
        Try
            Result = New NamedPipeClientStream(
                       ".", "PrisaTraFileBox",
                       PipeDirection.InOut,
                       PipeOptions.Asynchronous,
                       System.Security.Principal.TokenImpersonationLevel.None)
            ' Waits at most one second; a timeout or any other error yields Nothing, which Main
            ' reads as no running instance.
            Result.Connect(1000)
        Catch
            Result = Nothing
        End Try

        Return Result
    End Function

    Private Shared Sub SendNamedPipeMessage(
        pipeClient As NamedPipeClientStream,
        myText As String)
        ' Empty text is never sent, so the reader never receives a zero-length message from here.
        If String.IsNullOrEmpty(myText) Then Exit Sub
        Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(myText)
        '第一个Int32保留正文长度
        Dim lengthBuffer As Byte() = New Byte(3) {}
        Dim lengthInfo As Integer = buffer.Length

        ' Writes the length least significant byte first, the order ReadMessageText reassembles;
        ' 300 becomes 44,1,0,0.
        For i As Integer = 0 To 4 - 1
            lengthBuffer(i) = CByte(lengthInfo And 255)         '低8位
            lengthInfo = lengthInfo >> 8
        Next
        pipeClient.Write(lengthBuffer, 0, 4)
        pipeClient.Write(buffer, 0, buffer.Length)
    End Sub

End Class
