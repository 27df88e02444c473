''' <summary>
''' The window shown while the file box starts.
''' </summary>
Public Class FileBoxSplashForm
    Inherits DevExpress.XtraSplashForm.SplashScreen

    Public Sub New()
        ClientSize = New Size(360, 120)
        BackColor = Color.SteelBlue
        Controls.Add(New Label With {.Text = "慧丰文件箱2017单机版" & vbCrLf & "Loading...", .ForeColor = Color.White, .Dock = DockStyle.Fill,
                                     .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(FontFamily.GenericSansSerif, 14)})
    End Sub
End Class
