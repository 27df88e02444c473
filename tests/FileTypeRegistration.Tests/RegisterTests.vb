Imports System.IO
Imports Microsoft.Win32
Imports 注册打开方式

' Each test gets its own registry store: Mono keeps HKCR in MONO_REGISTRY_PATH.
Public Class RegisterTests
    ''' <summary>
    ''' Every ticked extension gets this value as its default, and its shell\open\command key holds
    ''' the launch command.
    ''' </summary>
    Private Const ProgId As String = "慧丰文件箱2017单机版.01"

    Shared Sub New()
        ' Runs before the first Registry access in this class, so HKCR reads and writes land in a
        ' new temp folder.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "file-type-registration-tests-" & Guid.NewGuid().ToString("N")))
    End Sub

    Private Shared Function DefaultValue(key As String) As Object
        Using k = Registry.ClassesRoot.OpenSubKey(key)
            ' Gives Nothing when the key does not exist.
            Return If(k Is Nothing, Nothing, k.GetValue(""))
        End Using
    End Function

    ''' <summary>
    ''' Unticks each check box whose text matches one of the given extensions, clicks OK and returns
    ''' the open command that was written.
    ''' </summary>
    Private Shared Function ClickOk(ParamArray unticked As String()) As String
        Using form As New frm注册处理文件类型()
            form.Show()
            For Each c As Control In form.Controls
                ' Check box captions are the extensions themselves, such as ".rtf".
                If TypeOf c Is CheckBox AndAlso Array.IndexOf(unticked, c.Text) >= 0 Then CType(c, CheckBox).Checked = False
            Next
            CType(form.Controls("btnOk"), Button).PerformClick()
            Return CStr(DefaultValue(ProgId & "\shell\open\command"))
        End Using
    End Function

    <Fact>
    Public Sub OkPointsTickedExtensionsAtTheProgIdAndLeavesUntickedOnes()
        Using k = Registry.ClassesRoot.CreateSubKey(".rtf")
            k.SetValue("", "Word.RTF")
        End Using
        ' .rtf was already set to another handler and is left unticked here.
        Dim command = ClickOk(".rtf")
        For Each ext In {".xls", ".xlsx", ".xlsm", ".csv", ".doc", ".docx", ".docm", ".pdf"}
            Assert.Equal(ProgId, DefaultValue(ext))
        Next
        ' The unticked extension keeps its earlier handler.
        Assert.Equal("Word.RTF", DefaultValue(".rtf"))
        Dim exe = Path.Combine(Application.StartupPath, "慧丰文件箱2017单机版64位.exe")
        ' The command puts the 64-bit program path and "%1" in quotes, for example
        ' "…\慧丰文件箱2017单机版64位.exe" "%1".
        Assert.Equal("""" & exe & """ ""%1""", command)
    End Sub

    <Fact>
    Public Sub TheProgramWithoutSuffixIsUsedWhenItExists()
        Dim exe = Path.Combine(Application.StartupPath, "慧丰文件箱2017单机版.exe")
        ' An empty file is enough, since only its existence is checked.
        File.WriteAllText(exe, "")
        Try
            Assert.Equal("""" & exe & """ ""%1""", ClickOk())
        Finally
            ' Deleting the file in Finally restores the 64-bit default for the other tests.
            File.Delete(exe)
        End Try
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Using k = Registry.ClassesRoot.CreateSubKey(".csv")
            k.SetValue("", "Excel.CSV")
        End Using
        Using form As New frm注册处理文件类型()
            form.Show()
            CType(form.Controls("btnCancel"), Button).PerformClick()
            ' Cancel hides the form, and .csv keeps its earlier handler.
            Assert.False(form.Visible)
        End Using
        Assert.Equal("Excel.CSV", DefaultValue(".csv"))
    End Sub
End Class
