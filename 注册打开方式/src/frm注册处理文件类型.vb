' Registers a program identifier under HKEY_CLASSES_ROOT whose open command launches an executable
' beside this one, then associates each checked checkbox's extension with that identifier. OK runs
' the registration and closes; Cancel only closes. The identifier's shell\open\command chain is
' written before any extension points at it.
Imports System.IO
Imports Microsoft.Win32

Public Class frm注册处理文件类型

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        注册文件类型()
        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub 注册文件类型()
        Dim p_Reg_FileName As String = "慧丰文件箱2017单机版.01"
        ' If the first executable is absent, the alternate path is used without checking that it
        ' exists.
        Dim lsFullPath As String = IO.Path.Combine(Application.StartupPath, "慧丰文件箱2017单机版.exe")
        '如果文件不存在
        If Not File.Exists(lsFullPath) Then
            lsFullPath = IO.Path.Combine(Application.StartupPath, "慧丰文件箱2017单机版64位.exe")
        End If
        RegProgram(lsFullPath, p_Reg_FileName)
        For Each con As Control In Me.Controls
            ' Only CheckBoxes whose names start with "cbx" are considered, and each one's Text
            ' becomes the extension key name.
            If con.GetType Is GetType(CheckBox) AndAlso con.Name.StartsWith("cbx") Then
                Dim cbx As CheckBox = TryCast(con, CheckBox)
                If cbx.Checked Then
                    RegOpenFileType(cbx.Text, p_Reg_FileName)
                End If
            End If
        Next
    End Sub

    Public Shared Sub RegOpenFileType(ByVal p_FileTypeName As String, ByVal p_FileRegName As String)
        Dim CR As RegistryKey = Registry.ClassesRoot.OpenSubKey("", True)
        ' The existing extension key is removed entirely, discarding any other values or subkeys
        ' it held; False suppresses an error when it is absent.
        CR.DeleteSubKeyTree(p_FileTypeName, False)
        CR.CreateSubKey(p_FileTypeName).Close()
        Dim RegFile As RegistryKey = CR.OpenSubKey(p_FileTypeName, True)
        RegFile.SetValue("", p_FileRegName)
        RegFile.Close() : CR.Close()
    End Sub

    Public Shared Sub RegProgram(ByVal p_FilePath As String, ByVal p_FileRegName As String)
        Dim CR As RegistryKey = Registry.ClassesRoot.OpenSubKey("", True)
        ' Each level is opened for writing or created, so keys that already exist are reused.
        Dim RegKey As RegistryKey = CR.OpenSubKey(p_FileRegName, True)
        If RegKey Is Nothing Then
            RegKey = CR.CreateSubKey(p_FileRegName)
        End If
        Dim Regshell As RegistryKey = RegKey.OpenSubKey("shell", True)
        If Regshell Is Nothing Then
            Regshell = RegKey.CreateSubKey("shell")
        End If
        Dim RegOpen As RegistryKey = Regshell.OpenSubKey("open", True)
        If RegOpen Is Nothing Then
            RegOpen = Regshell.CreateSubKey("open")
        End If
        Dim Regcmd As RegistryKey = RegOpen.OpenSubKey("command", True)
        If Regcmd Is Nothing Then
            Regcmd = RegOpen.CreateSubKey("command")
        End If
        ' For a path C:\A B\x.exe this writes "C:\A B\x.exe" "%1", so paths containing spaces stay
        ' one argument and the shell substitutes the opened file for %1.
        Regcmd.SetValue("", String.Format("""{0}"" ""%1""", p_FilePath))
        Regcmd.Close() : RegOpen.Close() : Regshell.Close() : RegKey.Close() : CR.Close()
    End Sub


End Class
