Imports System.IO
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions
Imports DevExpress.Xpo.DB
Imports 慧丰文件箱2017单机版64位

Public Module UiHelper
    ''' <summary>The file box application set up on a fresh database.</summary>
    Public Function NewApp() As SimpleWindowsFormsApplication
        Dim app As New SimpleWindowsFormsApplication()
        app.ConnectionString = SQLiteConnectionProvider.GetConnectionString(Path.Combine(Path.GetTempPath(), "filebox-win-" & Guid.NewGuid().ToString("N") & ".db"))
        app.DatabaseUpdateMode = DatabaseUpdateMode.UpdateDatabaseAlways
        app.Setup()
        app.CheckCompatibility()
        Return app
    End Function

    ''' <summary>The application with the user logged on (empty password) and the main window open; beforeLogon gets
    ''' it first.</summary>
    Public Function StartApp(Optional userName As String = "Admin", Optional beforeLogon As Action(Of SimpleWindowsFormsApplication) = Nothing) As SimpleWindowsFormsApplication
        Dim app = NewApp()
        If beforeLogon IsNot Nothing Then beforeLogon(app)
        CType(app.Security.LogonParameters, DevExpress.ExpressApp.Security.AuthenticationStandardLogonParameters).UserName = userName
        app.Logon()
        app.ShowViewStrategy = app.CreateDefaultShowViewStrategy()
        app.ShowViewStrategy.ShowStartupWindow()
        Return app
    End Function

    Public Function FindAction(frame As Frame, id As String) As ActionBase
        Return frame.Controllers.SelectMany(Function(c) c.Actions).First(Function(a) a.Id = id)
    End Function

    ''' <summary>Runs the action while every modal window it opens is handed to answer (which must close it);
    ''' gives back the texts of the windows seen.</summary>
    Public Function RunAnswering(run As Action, answer As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If form.Modal AndAlso handled.Add(form) Then
                                           seen.Add(form.Text & "|" & String.Join("|", form.Controls.Cast(Of Control)().Select(Function(c) c.Text)) & "|" & MessageText(form))
                                           answer(form)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            run()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>The text of a message box: Mono's message box window draws it from a field of its own.</summary>
    Private Function MessageText(form As Form) As String
        Return String.Join("|", form.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly) _
            .Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(form))))
    End Function

    ''' <summary>A stand-in helper program in the program folder that records its arguments.</summary>
    Public Function FakeProgram(name As String) As String
        Dim marker = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim exe = Path.Combine(Application.StartupPath, name)
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "echo ""run $@"" >> '" & marker & "'" & vbLf)
        Process.Start("chmod", "+x '" & exe & "'").WaitForExit()
        Return marker
    End Function

    Public Function WaitForFile(path As String) As String
        For i = 1 To 100
            If File.Exists(path) Then Return File.ReadAllText(path)
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function
End Module
