<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm注册处理文件类型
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
        Me.cbx01 = New System.Windows.Forms.CheckBox()
        Me.cbx02 = New System.Windows.Forms.CheckBox()
        Me.cbx03 = New System.Windows.Forms.CheckBox()
        Me.cbx04 = New System.Windows.Forms.CheckBox()
        Me.cbx05 = New System.Windows.Forms.CheckBox()
        Me.cbx06 = New System.Windows.Forms.CheckBox()
        Me.cbx08 = New System.Windows.Forms.CheckBox()
        Me.cbx07 = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbx09 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cbx01
        '
        Me.cbx01.AutoSize = True
        Me.cbx01.Checked = True
        Me.cbx01.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx01.Location = New System.Drawing.Point(44, 28)
        Me.cbx01.Name = "cbx01"
        Me.cbx01.Size = New System.Drawing.Size(48, 16)
        Me.cbx01.TabIndex = 0
        Me.cbx01.Text = ".xls"
        Me.cbx01.UseVisualStyleBackColor = True
        '
        'cbx02
        '
        Me.cbx02.AutoSize = True
        Me.cbx02.Checked = True
        Me.cbx02.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx02.Location = New System.Drawing.Point(44, 58)
        Me.cbx02.Name = "cbx02"
        Me.cbx02.Size = New System.Drawing.Size(54, 16)
        Me.cbx02.TabIndex = 0
        Me.cbx02.Text = ".xlsx"
        Me.cbx02.UseVisualStyleBackColor = True
        '
        'cbx03
        '
        Me.cbx03.AutoSize = True
        Me.cbx03.Checked = True
        Me.cbx03.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx03.Location = New System.Drawing.Point(44, 88)
        Me.cbx03.Name = "cbx03"
        Me.cbx03.Size = New System.Drawing.Size(54, 16)
        Me.cbx03.TabIndex = 0
        Me.cbx03.Text = ".xlsm"
        Me.cbx03.UseVisualStyleBackColor = True
        '
        'cbx04
        '
        Me.cbx04.AutoSize = True
        Me.cbx04.Checked = True
        Me.cbx04.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx04.Location = New System.Drawing.Point(44, 118)
        Me.cbx04.Name = "cbx04"
        Me.cbx04.Size = New System.Drawing.Size(48, 16)
        Me.cbx04.TabIndex = 0
        Me.cbx04.Text = ".csv"
        Me.cbx04.UseVisualStyleBackColor = True
        '
        'cbx05
        '
        Me.cbx05.AutoSize = True
        Me.cbx05.Checked = True
        Me.cbx05.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx05.Location = New System.Drawing.Point(126, 28)
        Me.cbx05.Name = "cbx05"
        Me.cbx05.Size = New System.Drawing.Size(48, 16)
        Me.cbx05.TabIndex = 0
        Me.cbx05.Text = ".doc"
        Me.cbx05.UseVisualStyleBackColor = True
        '
        'cbx06
        '
        Me.cbx06.AutoSize = True
        Me.cbx06.Checked = True
        Me.cbx06.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx06.Location = New System.Drawing.Point(126, 58)
        Me.cbx06.Name = "cbx06"
        Me.cbx06.Size = New System.Drawing.Size(48, 16)
        Me.cbx06.TabIndex = 0
        Me.cbx06.Text = ".rtf"
        Me.cbx06.UseVisualStyleBackColor = True
        '
        'cbx08
        '
        Me.cbx08.AutoSize = True
        Me.cbx08.Checked = True
        Me.cbx08.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx08.Location = New System.Drawing.Point(126, 118)
        Me.cbx08.Name = "cbx08"
        Me.cbx08.Size = New System.Drawing.Size(54, 16)
        Me.cbx08.TabIndex = 2
        Me.cbx08.Text = ".docm"
        Me.cbx08.UseVisualStyleBackColor = True
        '
        'cbx07
        '
        Me.cbx07.AutoSize = True
        Me.cbx07.Checked = True
        Me.cbx07.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx07.Location = New System.Drawing.Point(126, 88)
        Me.cbx07.Name = "cbx07"
        Me.cbx07.Size = New System.Drawing.Size(54, 16)
        Me.cbx07.TabIndex = 1
        Me.cbx07.Text = ".docx"
        Me.cbx07.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(59, 167)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(74, 25)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "确定"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(152, 167)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "取消"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbx09
        '
        Me.cbx09.AutoSize = True
        Me.cbx09.Checked = True
        Me.cbx09.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx09.Location = New System.Drawing.Point(205, 28)
        Me.cbx09.Name = "cbx09"
        Me.cbx09.Size = New System.Drawing.Size(48, 16)
        Me.cbx09.TabIndex = 5
        Me.cbx09.Text = ".pdf"
        Me.cbx09.UseVisualStyleBackColor = True
        '
        'frm注册处理文件类型
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 212)
        Me.Controls.Add(Me.cbx09)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.cbx08)
        Me.Controls.Add(Me.cbx07)
        Me.Controls.Add(Me.cbx06)
        Me.Controls.Add(Me.cbx05)
        Me.Controls.Add(Me.cbx04)
        Me.Controls.Add(Me.cbx03)
        Me.Controls.Add(Me.cbx02)
        Me.Controls.Add(Me.cbx01)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm注册处理文件类型"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "注册处理文件类型"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbx01 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx02 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx03 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx04 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx05 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx06 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx08 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx07 As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbx09 As System.Windows.Forms.CheckBox

End Class
