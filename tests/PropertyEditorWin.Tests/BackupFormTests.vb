Imports System.Reflection

' Drives the form 备份数据 as a user does. MessageBox.Show and the password prompt are modal: a timer on
' the UI thread answers the prompt (Nothing cancels it) and records and closes each message box (Mono's
' message box form keeps its text in msgbox_text).
Public Class BackupFormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder; Dispose deletes it together with its contents.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "backup-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test drives a new form.
    ''' </summary>
    Private ReadOnly form As New 备份数据()
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Passwords to enter at later prompts, used in order; once the queue is empty, a prompt is
    ''' cancelled.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of String)

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' Showing the form creates its controls so that Find can reach them.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(dir, True)
    End Sub

    Private Function Box(name As String) As TextBox
        ' Searches the whole control tree and takes the first match.
        Return CType(form.Controls.Find(name, True)(0), TextBox)
    End Function

    Private Sub Click(name As String, ParamArray passwords As String())
        For Each p In passwords
            answers.Enqueue(p)
        Next
        Dim button = CType(form.Controls.Find(name, True)(0), Button)
        ' Selects the tab page that holds the button before clicking it.
        CType(button.Parent.Parent, TabControl).SelectedTab = CType(button.Parent, TabPage)
        ' Modal dialogs pump messages, so the timer keeps firing during PerformClick until the
        ' click returns; Using then disposes the timer.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf AnswerDialogs
            timer.Start()
            button.PerformClick()
        End Using
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToArray()
            If TypeOf f Is FrmPassword Then
                Dim p = If(answers.Count > 0, answers.Dequeue(), Nothing)
                If p IsNot Nothing Then f.Controls("txtPassword").Text = p
                ' A Nothing password clicks Cancel; any other value is typed and confirmed with
                ' OK.
                CType(f.Controls(If(p Is Nothing, "btnCancel", "btnOk")), Button).PerformClick()
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    ' Writes a source file of random bytes; unless password is Nothing, chooses it as the source, then types the
    ' password twice ("" for none) and backs it up through the form.
    Private Function Source(nameLength As Integer, password As String, ByRef bytes As Byte()) As String
        ' The name is nameLength-4 letters plus ".FBD", so it is exactly nameLength characters
        ' long: 12 gives "dddddddd.FBD".
        Dim file = Path.Combine(dir, New String("d"c, nameLength - 4) & ".FBD")
        ' New Byte(300000) holds 300001 bytes.
        bytes = New Byte(300000) {}
        ' Seeding with nameLength makes the same bytes on every run for a given length.
        Dim rnd As New Random(nameLength)
        rnd.NextBytes(bytes)
        IO.File.WriteAllBytes(file, bytes)
        If password IsNot Nothing Then
            Box("txt备份文件_来源").Text = file
            Box("txtPassword1").Text = password
            Box("txtPassword2").Text = password
            Click("btn开始备份")
        End If
        Return file
    End Function

    <Theory>
    <InlineData(12)>
    <InlineData(200)>
    Public Sub BackupWithPasswordWritesAPackageThatRestoresTheSameBytesUnderTheNameInItsHeader(nameLength As Integer)
        Dim bytes As Byte() = Nothing
        Dim file = Source(nameLength, "秘密pw", bytes)
        ' A backup shows one message only.
        Assert.Equal({"压缩完毕!"}, messages)
        IO.File.Delete(file)

        ' Typed a character at a time: on the way the box names a folder, missing files and the source itself.
        For n = 1 To (file & ".wzip").Length
            Box("txt还原文件_来源").Text = (file & ".wzip").Substring(0, n)
        Next
        ' Once the full package path has been typed, the target box holds the source path without
        ' ".wzip".
        Assert.Equal(file, Box("txt还原文件_目标").Text)
        Click("btn开始还原", "秘密pw")

        Assert.Equal({"压缩完毕!", "已解压完成"}, messages)
        ' The restored file matches the original byte for byte.
        Assert.Equal(bytes, IO.File.ReadAllBytes(file))
    End Sub

    <Fact>
    Public Sub ABackupWithoutPasswordRestoresWithoutPrompt()
        Dim bytes As Byte() = Nothing
        ' An empty password means a package without a password.
        Dim file = Source(12, "", bytes)
        IO.File.Delete(file)
        messages.Clear()

        Box("txt还原文件_来源").Text = file & ".wzip"
        answers.Enqueue("prompted")
        Click("btn开始还原")

        Assert.Equal({"已解压完成"}, messages)
        ' The queued answer is still there, so no password prompt appeared.
        Assert.Single(answers)
        Assert.Equal(bytes, IO.File.ReadAllBytes(file))
    End Sub

    <Theory>
    <InlineData("wrong", "密码不正确!")>
    <InlineData(Nothing, Nothing)>
    Public Sub AWrongPasswordIsRefusedAndACancelledPromptStopsQuietly(answer As String, message As String)
        Dim bytes As Byte() = Nothing
        Dim file = Source(12, "right", bytes)
        IO.File.Delete(file)
        messages.Clear()

        Box("txt还原文件_来源").Text = file & ".wzip"
        Click("btn开始还原", answer)

        ' "wrong" gives one refusal message; a cancelled prompt (Nothing) gives none.
        Assert.Equal(If(message Is Nothing, {}, {message}), messages)
        ' In both cases no file is restored.
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub TwoDifferentPasswordsAreRefused()
        Box("txtPassword1").Text = "one"
        Box("txtPassword2").Text = "two"
        Dim bytes As Byte() = Nothing
        ' With a Nothing password, Source only writes the file and leaves the boxes alone, so the
        ' mismatched passwords typed above stay in place.
        Dim file = Source(12, Nothing, bytes)
        Box("txt备份文件_来源").Text = file
        Click("btn开始备份")

        Assert.Equal({"两次输入的密码不一致"}, messages)
        ' The mismatch stops the backup before any package is written.
        Assert.False(IO.File.Exists(file & ".wzip"))
    End Sub

    <Fact>
    Public Sub NothingRestoredSaysNothing()
        ' Starting a restore with both boxes empty must return; any message it shows is cleared
        ' below.
        Click("btn开始还原")
        Dim bytes As Byte() = Nothing
        Dim package = Source(12, "pw", bytes) & ".wzip"
        Dim packed = IO.File.ReadAllBytes(package)
        messages.Clear()

        Box("txt还原文件_来源").Text = package
        ' When source and target are the same package, the restore writes nothing and shows no
        ' message.
        Box("txt还原文件_目标").Text = package
        Click("btn开始还原")

        Assert.Empty(messages)
        Assert.Equal(packed, IO.File.ReadAllBytes(package))
    End Sub

    <Fact>
    Public Sub TheWordEditorsUserControlBuildsWhole()
        Using control As New RichEditUserControl()
            ' The RichEditControl property returns the child control named RichEditControl1.
            Assert.Same(control.Controls("RichEditControl1"), control.RichEditControl)
        End Using
    End Sub
End Class
