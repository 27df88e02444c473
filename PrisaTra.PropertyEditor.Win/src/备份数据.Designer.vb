<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 备份数据
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.lblPassword2 = New System.Windows.Forms.Label()
        Me.txtPassword1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btn选择备份_目标文件 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt备份文件_目标 = New System.Windows.Forms.TextBox()
        Me.txt备份文件_来源 = New System.Windows.Forms.TextBox()
        Me.btn开始备份 = New System.Windows.Forms.Button()
        Me.btn选择备份_来源文件 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt还原文件_目标 = New System.Windows.Forms.TextBox()
        Me.txt还原文件_来源 = New System.Windows.Forms.TextBox()
        Me.btn开始还原 = New System.Windows.Forms.Button()
        Me.btn还原文件_选择来源 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(622, 162)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.txtPassword2)
        Me.TabPage1.Controls.Add(Me.lblPassword2)
        Me.TabPage1.Controls.Add(Me.txtPassword1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.btn选择备份_目标文件)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txt备份文件_目标)
        Me.TabPage1.Controls.Add(Me.txt备份文件_来源)
        Me.TabPage1.Controls.Add(Me.btn开始备份)
        Me.TabPage1.Controls.Add(Me.btn选择备份_来源文件)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(614, 136)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "备份数据"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtPassword2
        '
        Me.txtPassword2.Location = New System.Drawing.Point(163, 101)
        Me.txtPassword2.MaxLength = 16
        Me.txtPassword2.Name = "txtPassword2"
        Me.txtPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword2.Size = New System.Drawing.Size(140, 21)
        Me.txtPassword2.TabIndex = 17
        Me.txtPassword2.Visible = False
        '
        'lblPassword2
        '
        Me.lblPassword2.AutoSize = True
        Me.lblPassword2.Location = New System.Drawing.Point(54, 104)
        Me.lblPassword2.Name = "lblPassword2"
        Me.lblPassword2.Size = New System.Drawing.Size(83, 12)
        Me.lblPassword2.TabIndex = 16
        Me.lblPassword2.Text = "再次输入密码:"
        Me.lblPassword2.Visible = False
        '
        'txtPassword1
        '
        Me.txtPassword1.Location = New System.Drawing.Point(163, 76)
        Me.txtPassword1.MaxLength = 16
        Me.txtPassword1.Name = "txtPassword1"
        Me.txtPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword1.Size = New System.Drawing.Size(140, 21)
        Me.txtPassword1.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(54, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 12)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "备份文件密码:"
        '
        'btn选择备份_目标文件
        '
        Me.btn选择备份_目标文件.Location = New System.Drawing.Point(496, 43)
        Me.btn选择备份_目标文件.Name = "btn选择备份_目标文件"
        Me.btn选择备份_目标文件.Size = New System.Drawing.Size(75, 23)
        Me.btn选择备份_目标文件.TabIndex = 13
        Me.btn选择备份_目标文件.Text = "选择目标"
        Me.btn选择备份_目标文件.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "备份到"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "备份源"
        '
        'txt备份文件_目标
        '
        Me.txt备份文件_目标.Location = New System.Drawing.Point(56, 45)
        Me.txt备份文件_目标.Name = "txt备份文件_目标"
        Me.txt备份文件_目标.ReadOnly = True
        Me.txt备份文件_目标.Size = New System.Drawing.Size(434, 21)
        Me.txt备份文件_目标.TabIndex = 10
        '
        'txt备份文件_来源
        '
        Me.txt备份文件_来源.Location = New System.Drawing.Point(56, 18)
        Me.txt备份文件_来源.Name = "txt备份文件_来源"
        Me.txt备份文件_来源.ReadOnly = True
        Me.txt备份文件_来源.Size = New System.Drawing.Size(434, 21)
        Me.txt备份文件_来源.TabIndex = 9
        '
        'btn开始备份
        '
        Me.btn开始备份.Enabled = False
        Me.btn开始备份.Location = New System.Drawing.Point(496, 74)
        Me.btn开始备份.Name = "btn开始备份"
        Me.btn开始备份.Size = New System.Drawing.Size(75, 23)
        Me.btn开始备份.TabIndex = 8
        Me.btn开始备份.Text = "开始备份"
        Me.btn开始备份.UseVisualStyleBackColor = True
        '
        'btn选择备份_来源文件
        '
        Me.btn选择备份_来源文件.Location = New System.Drawing.Point(496, 16)
        Me.btn选择备份_来源文件.Name = "btn选择备份_来源文件"
        Me.btn选择备份_来源文件.Size = New System.Drawing.Size(75, 23)
        Me.btn选择备份_来源文件.TabIndex = 7
        Me.btn选择备份_来源文件.Text = "选择来源"
        Me.btn选择备份_来源文件.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txt还原文件_目标)
        Me.TabPage2.Controls.Add(Me.txt还原文件_来源)
        Me.TabPage2.Controls.Add(Me.btn开始还原)
        Me.TabPage2.Controls.Add(Me.btn还原文件_选择来源)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(614, 136)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "还原数据"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "还原到"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "还原来源"
        '
        'txt还原文件_目标
        '
        Me.txt还原文件_目标.Location = New System.Drawing.Point(59, 42)
        Me.txt还原文件_目标.Name = "txt还原文件_目标"
        Me.txt还原文件_目标.Size = New System.Drawing.Size(392, 21)
        Me.txt还原文件_目标.TabIndex = 10
        '
        'txt还原文件_来源
        '
        Me.txt还原文件_来源.Location = New System.Drawing.Point(59, 15)
        Me.txt还原文件_来源.Name = "txt还原文件_来源"
        Me.txt还原文件_来源.ReadOnly = True
        Me.txt还原文件_来源.Size = New System.Drawing.Size(392, 21)
        Me.txt还原文件_来源.TabIndex = 9
        '
        'btn开始还原
        '
        Me.btn开始还原.Location = New System.Drawing.Point(59, 68)
        Me.btn开始还原.Name = "btn开始还原"
        Me.btn开始还原.Size = New System.Drawing.Size(75, 23)
        Me.btn开始还原.TabIndex = 8
        Me.btn开始还原.Text = "开始还原"
        Me.btn开始还原.UseVisualStyleBackColor = True
        '
        'btn还原文件_选择来源
        '
        Me.btn还原文件_选择来源.Location = New System.Drawing.Point(457, 15)
        Me.btn还原文件_选择来源.Name = "btn还原文件_选择来源"
        Me.btn还原文件_选择来源.Size = New System.Drawing.Size(75, 23)
        Me.btn还原文件_选择来源.TabIndex = 7
        Me.btn还原文件_选择来源.Text = "选择来源"
        Me.btn还原文件_选择来源.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "文件箱数据库.fbd|*.fbd"
        '
        '备份数据
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 162)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "备份数据"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "备份数据"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt备份文件_目标 As System.Windows.Forms.TextBox
    Friend WithEvents txt备份文件_来源 As System.Windows.Forms.TextBox
    Friend WithEvents btn开始备份 As System.Windows.Forms.Button
    Friend WithEvents btn选择备份_来源文件 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt还原文件_目标 As System.Windows.Forms.TextBox
    Friend WithEvents txt还原文件_来源 As System.Windows.Forms.TextBox
    Friend WithEvents btn开始还原 As System.Windows.Forms.Button
    Friend WithEvents btn还原文件_选择来源 As System.Windows.Forms.Button
    Friend WithEvents btn选择备份_目标文件 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
