Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Security
Imports DevExpress.ExpressApp.Win
Imports DevExpress.Persistent.BaseImpl.PermissionPolicy
Imports System.Linq
Imports System.Collections.Generic

''' <summary>
''' The file box application: the system and security modules, the file box data module (which requires the rest),
''' its Windows module and the document editors. Users log on with user name and password. A file handed to
''' LoadFile opens once the main window is up, each in turn.
''' </summary>
Public Class SimpleWindowsFormsApplication
    Inherits WinApplication

    Private ReadOnly _pendingFiles As New Collections.Concurrent.ConcurrentQueue(Of String)

    Public Sub New()
        ApplicationName = "慧丰文件箱2017单机版"
        Modules.Add(New DevExpress.ExpressApp.SystemModule.SystemModule())
        Modules.Add(New DevExpress.ExpressApp.Win.SystemModule.SystemWindowsFormsModule())
        Modules.Add(New SecurityModule())
        Modules.Add(New PrisaTra.FileBox.Simple.Module.PrisaTra_FileBox_Simple_ModuleModule())
        Modules.Add(New PrisaTra.FileBox.Simple.Module.Win.PrisaTra_FileBox_Simple_Module_WinModule())
        Modules.Add(New PrisaTra.PropertyEditor.Win.PrisaTra_PropertyEditor_WinModule())
        Security = New SecurityStrategyComplex(GetType(PermissionPolicyUser), GetType(PermissionPolicyRole),
                                               New AuthenticationStandard(GetType(PermissionPolicyUser), GetType(AuthenticationStandardLogonParameters)))
        AddHandler WindowCreated, AddressOf OnWindowCreated
    End Sub

    ''' <summary>
    ''' Keeps the path, after those kept before, and opens them when the main window is up (at once when it already is).
    ''' </summary>
    Public Sub LoadFile(ByVal path As String)
        _pendingFiles.Enqueue(path)
        If MainWindow IsNot Nothing Then OpenPendingFiles()
    End Sub

    Private Sub OnWindowCreated(ByVal sender As Object, ByVal e As WindowCreatedEventArgs)
        If e.Window.IsMain Then OpenPendingFiles()
    End Sub

    Private Sub OpenPendingFiles()
        Dim path As String = Nothing
        Do While _pendingFiles.TryDequeue(path)
            OpenFile(path)
        Loop
    End Sub

    ''' <summary>
    ''' Shows the file in a window of the built-in viewer that LoadFileMode chooses.
    ''' </summary>
    Private Sub OpenFile(ByVal path As String)
        Dim viewer As Control
        Select Case LoadFileMode(path)
            Case Global.慧丰文件箱2017单机版64位.LoadFileMode.Excel
                viewer = New PrisaTra.PropertyEditor.Win.FullScreenSpreadSheet()
                viewer.Controls.OfType(Of DevExpress.XtraSpreadsheet.SpreadsheetControl)().Single().LoadDocument(path)
            Case Global.慧丰文件箱2017单机版64位.LoadFileMode.PDF
                viewer = New PrisaTra.PropertyEditor.Win.PDFUserControl()
                viewer.Controls.OfType(Of DevExpress.XtraPdfViewer.PdfViewer)().Single().LoadDocument(path)
            Case Else
                Dim richEdit As New PrisaTra.PropertyEditor.Win.RichEditUserControl()
                richEdit.RichEditControl.LoadDocument(path)
                viewer = richEdit
        End Select
        viewer.Dock = DockStyle.Fill
        Dim form As New Form With {.Text = IO.Path.GetFileName(path), .Size = New Size(800, 600), .StartPosition = FormStartPosition.CenterScreen}
        form.Controls.Add(viewer)
        form.Show()
        Viewers.Add(form)
        AddHandler form.FormClosed, Sub() Viewers.Remove(form)
    End Sub

    ''' <summary>
    ''' The viewer windows that are open.
    ''' </summary>
    Public ReadOnly Property Viewers As New List(Of Form)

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
