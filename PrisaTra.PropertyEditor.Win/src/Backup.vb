Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions

Public Class Backup
    Inherits ViewController

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Lets a designer container own this controller so it is disposed along with that container;
    ''' it calls the parameterless constructor first, so the action already exists when the
    ''' controller is added.
    ''' </summary>
    Public Sub New(Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The components container is released only on an explicit Dispose, not during
        ' finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SimpleAction1 = New DevExpress.ExpressApp.Actions.SimpleAction()
        '
        'SimpleAction1
        '
        Me.SimpleAction1.Caption = "数据备份与还原"
        Me.SimpleAction1.Category = "Tools"
        Me.SimpleAction1.ConfirmationMessage = "执行此操作将关闭当前程序，未保存的数据将不会进行保存，确认继续吗?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.SimpleAction1.Id = "BackupData001"
        Me.SimpleAction1.ImageName = "BO_Save"
        Me.SimpleAction1.ToolTip = Nothing
        Me.Actions.Add(Me.SimpleAction1)

    End Sub
    Friend WithEvents SimpleAction1 As DevExpress.ExpressApp.Actions.SimpleAction
    Public Sub New()
        MyBase.New()
        '此调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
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


    Private Sub SimpleAction1_Execute(sender As Object, e As DevExpress.ExpressApp.Actions.SimpleActionExecuteEventArgs) Handles SimpleAction1.Execute

        Dim info = New ProcessStartInfo()

        ' Starts the separate tool in the application's startup folder with the argument "sub" and
        ' does not wait for it to finish.
        info.FileName = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "备份与还原工具.exe")
        info.Arguments = "sub"

        Process.Start(info)
        ' Exiting right after the start discards unsaved work, as the confirmation message warns;
        ' if the executable is missing, Process.Start throws first and the program stays open.
        System.Windows.Forms.Application.Exit()
    End Sub
End Class
