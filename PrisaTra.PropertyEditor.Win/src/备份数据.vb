''' <summary>
''' Packs a database file into a .wzip package with a password and restores such a package back to a
''' file, both through WsGzipFileInfo. Picking or typing a source path fills the matching target
''' path: backup appends ".wzip", while restore prefers the original file name stored in the package
''' header. During restore, a callback asks for the password through FrmPassword and records a
''' cancel in the 已取消 field, which the restore click clears before the call and checks afterwards.
''' </summary>
Public Class 备份数据

    Private Sub 备份数据_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both backup source and restore target start as the database file in the application
        ' folder.
        txt备份文件_来源.Text = Application.StartupPath & "\PrisaTra.FlieBox.FBD"
        txt还原文件_目标.Text = Application.StartupPath & "\PrisaTra.FlieBox.FBD"
    End Sub

    Private Sub btn选择备份_来源文件_Click(sender As Object, e As EventArgs) Handles btn选择备份_来源文件.Click
        OpenFileDialog1.Filter = "文件箱数据库.fbd|*.fbd"
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()

        If result <> Windows.Forms.DialogResult.OK Then
            Return
        End If

        txt备份文件_来源.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub txt备份文件_来源_TextChanged(sender As Object, e As EventArgs) Handles txt备份文件_来源.TextChanged
        ' Any change to the source rewrites the target, so a hand-edited target is lost;
        ' "C:\a\PrisaTra.FlieBox.FBD" gives "C:\a\PrisaTra.FlieBox.FBD.wzip".
        txt备份文件_目标.Text = txt备份文件_来源.Text & ".wzip"
    End Sub

    Private Sub txt备份文件_目标_TextChanged(sender As Object, e As EventArgs) Handles txt备份文件_目标.TextChanged
        If txtPassword1.Text Is Nothing OrElse txtPassword2.Text Is Nothing Then
            btn开始备份.Enabled = False
        Else
            btn开始备份.Enabled = True
        End If
    End Sub

    Private Sub btn开始备份_Click(sender As Object, e As EventArgs) Handles btn开始备份.Click
        Try
            Dim backupFile As String = txt备份文件_来源.Text
            Dim zipFile As String = txt备份文件_目标.Text
            Dim password As String = txtPassword1.Text

            If backupFile = "" Then
                MessageBox.Show("请先选择备份源文件")
                Return
            ElseIf zipFile = "" Then
                MessageBox.Show("请先选择备份文件名")
                Return
            ElseIf password IsNot Nothing AndAlso Not String.Equals(txtPassword2.Text, password, StringComparison.Ordinal) Then
                MessageBox.Show("两次输入的密码不一致")
                Return
            End If

            ' The arguments go in the order source, password, target.
            WsGzipFileInfo.ZipToFile(backupFile, password, zipFile)
            MessageBox.Show("压缩完毕!")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btn还原文件_选择来源_Click(sender As Object, e As EventArgs) Handles btn还原文件_选择来源.Click
        OpenFileDialog1.Filter = "文件箱数据库备份包.wzip|*.wzip"
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        If result <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        txt还原文件_来源.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub txt还原文件_来源_TextChanged(sender As Object, e As EventArgs) Handles txt还原文件_来源.TextChanged

        '取原文件名
        If txt还原文件_来源.Text IsNot Nothing Then
            Try
                Dim wzipFilePath As String = txt还原文件_来源.Text
                Dim targetDir As String = IO.Path.GetDirectoryName(wzipFilePath)

                Dim header As WsGzipFileHeader = WsGzipFileHeader.ReadHeadInfo(wzipFilePath)

                Dim orgFileName As String = Nothing
                If header.OrgFileName IsNot Nothing Then
                    ' GetFileName drops any folder part of the stored name, so the restored file
                    ' lands beside the package; "." and ".." are refused next.
                    orgFileName = IO.Path.GetFileName(header.OrgFileName)
                End If

                If Not String.IsNullOrEmpty(orgFileName) AndAlso orgFileName <> "." AndAlso orgFileName <> ".." Then
                    txt还原文件_目标.Text = IO.Path.Combine(targetDir, orgFileName)
                ElseIf wzipFilePath.EndsWith(".wzip", StringComparison.OrdinalIgnoreCase) Then
                    ' Without a usable stored name, the extension is cut off: "D:\x\data.FBD.wzip"
                    ' minus 5 characters gives "D:\x\data.FBD".
                    txt还原文件_目标.Text = wzipFilePath.Substring(0, wzipFilePath.Length - 5)
                End If
            Catch ex As Exception
                ' A path still being typed, a missing file or one that is not a package leaves the
                ' target as it is; the restore itself reports the error.
            End Try
        End If
    End Sub

    Private Sub btn开始还原_Click(sender As Object, e As EventArgs) Handles btn开始还原.Click
        Try
            Dim src As String = txt还原文件_来源.Text.Trim
            Dim targ As String = txt还原文件_目标.Text.Trim
            ' Restore runs only when both paths are non-blank and differ ignoring case, so a
            ' package is never restored onto itself; otherwise the click does nothing and shows no
            ' message.
            If (Not String.IsNullOrWhiteSpace(src) AndAlso Not String.IsNullOrWhiteSpace(targ)) AndAlso Not [String].Equals(src, targ, StringComparison.OrdinalIgnoreCase) Then
                ' The button stays disabled while restoring, and Finally re-enables it even after
                ' an error.
                btn开始还原.Enabled = False

                已取消 = False
                ' 解压需要密码 is passed as the callback through which a password is supplied.
                WsGzipFileInfo.DeZipToFile(src, targ, AddressOf 解压需要密码)
                If Not 已取消 Then MessageBox.Show("已解压完成")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            btn开始还原.Enabled = True
        End Try
    End Sub

    Private Sub txtPassword1_TextChanged(sender As Object, e As EventArgs) Handles txtPassword1.TextChanged
        If txtPassword1.Text IsNot Nothing Then
            ' The confirmation box is revealed and emptied only the first time, so an old
            ' confirmation cannot match a new password.
            If Not txtPassword2.Visible Then
                txtPassword2.Visible = True
                lblPassword2.Visible = True
                txtPassword2.Text = ""
            End If
        ElseIf txtPassword2.Visible Then
            txtPassword2.Visible = False
            lblPassword2.Visible = False
        End If
    End Sub

    Private 已取消 As Boolean

    Private Sub 解压需要密码(e As DeZipGetPassArgs)
        Dim password As String = FrmPassword.GetPassword()

        ' A Nothing password means the dialog was cancelled: the restore is told to stop and the
        ' flag suppresses the success message.
        If password Is Nothing Then
            e.Cancel = True
            已取消 = True
        Else
            e.Password = password
        End If
    End Sub
End Class
