' Adds a "Reg File Format" action to the Tools category of every view. Running the action starts
' an executable that sits in the application's startup folder. It passes no arguments and does not
' wait for the process to exit.
Imports System.Windows
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions
Imports System.Diagnostics

Public Class RegFileType
    Inherits ViewController

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        Me.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SimpleAction1 = New DevExpress.ExpressApp.Actions.SimpleAction()
                
        Me.SimpleAction1.Caption = "Reg File Format"
        Me.SimpleAction1.Category = "Tools"
        Me.SimpleAction1.ConfirmationMessage = Nothing
        Me.SimpleAction1.Id = "RegFileFormat"
        Me.SimpleAction1.ToolTip = Nothing
      
        Me.Actions.Add(Me.SimpleAction1)
    End Sub
    ''' <summary>
    ''' WithEvents lets the Handles clause below bind the Execute handler when InitializeComponent
    ''' assigns the action.
    ''' </summary>
    Friend WithEvents SimpleAction1 As DevExpress.ExpressApp.Actions.SimpleAction
    Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Protected Overrides Sub OnActivated()
        MyBase.OnActivated()
    End Sub
    Protected Overrides Sub OnViewControlsCreated()
        MyBase.OnViewControlsCreated()
    End Sub
    Protected Overrides Sub OnDeactivated()
        MyBase.OnDeactivated()
    End Sub

    Private Sub SimpleAction1_Execute(ByVal sender As Object, ByVal e As DevExpress.ExpressApp.Actions.SimpleActionExecuteEventArgs) Handles SimpleAction1.Execute
        Dim MyShell As New ProcessStartInfo
        ' The path is built from the startup folder, so the launch does not depend on the current
        ' working directory.
        MyShell.FileName = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "注册打开方式.exe")
        MyShell.Arguments = ""
        ' Process.Start raises an exception if the file is missing, and that exception is not
        ' handled in this handler.
        Process.Start(MyShell)
    End Sub

End Class
