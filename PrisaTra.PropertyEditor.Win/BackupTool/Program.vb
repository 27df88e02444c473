Imports PrisaTra.PropertyEditor.Win

Module Program
    ''' <summary>
    ''' Shows the form 备份数据. The main program starts it with the argument "sub".
    ''' </summary>
    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New 备份数据())
    End Sub
End Module
