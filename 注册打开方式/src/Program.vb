Public Class Program

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main(ByVal args As String())
        ' Both settings must be applied before the first form is created.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New frm注册处理文件类型)
    End Sub

End Class
