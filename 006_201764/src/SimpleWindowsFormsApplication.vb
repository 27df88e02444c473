Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Win

''' <summary>
''' The file box application: the system modules, the file box data module (which requires the rest) and its
''' Windows module. A file handed to LoadFile opens once the main window is up.
''' </summary>
Public Class SimpleWindowsFormsApplication
    Inherits WinApplication

    Private _pendingFile As String

    Public Sub New()
        ApplicationName = "慧丰文件箱2017单机版"
        Modules.Add(New DevExpress.ExpressApp.SystemModule.SystemModule())
        Modules.Add(New DevExpress.ExpressApp.Win.SystemModule.SystemWindowsFormsModule())
        Modules.Add(New PrisaTra.FileBox.Simple.Module.PrisaTra_FileBox_Simple_ModuleModule())
        Modules.Add(New PrisaTra.FileBox.Simple.Module.Win.PrisaTra_FileBox_Simple_Module_WinModule())
        AddHandler WindowCreated, AddressOf OnWindowCreated
    End Sub

    ''' <summary>
    ''' Keeps the path and opens it when the main window is up (at once when it already is).
    ''' </summary>
    Public Sub LoadFile(ByVal path As String)
        _pendingFile = path
        If MainWindow IsNot Nothing Then OpenPendingFile()
    End Sub

    Private Sub OnWindowCreated(ByVal sender As Object, ByVal e As WindowCreatedEventArgs)
        If e.Window.IsMain AndAlso _pendingFile IsNot Nothing Then OpenPendingFile()
    End Sub

    Private Sub OpenPendingFile()
        Dim path As String = _pendingFile
        _pendingFile = Nothing
        LoadFileMode(path)
    End Sub

    ''' <summary>
    ''' The built-in viewer for a file: Excel for spreadsheets, PDF for .pdf, Rtf for the rest.
    ''' </summary>
    Public Shared Function LoadFileMode(ByVal path As String) As LoadFileMode
        Select Case IO.Path.GetExtension(path).ToLowerInvariant()
            Case ".xls", ".xlsx", ".xlsm", ".csv"
                Return Global.慧丰文件箱2017单机版64位.LoadFileMode.Excel
            Case ".pdf"
                Return Global.慧丰文件箱2017单机版64位.LoadFileMode.PDF
            Case Else
                Return Global.慧丰文件箱2017单机版64位.LoadFileMode.Rtf
        End Select
    End Function
End Class
