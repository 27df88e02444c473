' Puts a language-switch action in the Tools category of the main window, and rebuilds the user
' interface when that action runs. Execution closes every open window, then shows the
' SelectLanguage dialog modally. After the dialog returns, it installs a new show-view strategy
' chosen from the model's UI type and applies the language held in
' BaseDC.PubulicModule.MyLanguage. Only then does it reopen the startup window, so the windows
' come back with both the new strategy and the new language.
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions
Imports DevExpress.ExpressApp.Win

Public Class ChangeLanguage
    Inherits WindowController

    Private components As System.ComponentModel.IContainer
    Friend WithEvents SimpleAction1 As DevExpress.ExpressApp.Actions.SimpleAction

    Sub New()
        MyBase.New()

        ' Limiting the controller to the main window means the action is created once per
        ' application rather than once per window.
        Me.TargetWindowType = WindowType.Main

        components = New System.ComponentModel.Container()
        ' The action is registered with the components container, so it is disposed together with
        ' that container.
        SimpleAction1 = New SimpleAction(Me.components)

        Me.SimpleAction1.Caption = "切换语言"
        Me.SimpleAction1.Category = "Tools"
        Me.SimpleAction1.ConfirmationMessage = Nothing
        Me.SimpleAction1.Id = "ChangeLanguage"
        Me.SimpleAction1.ToolTip = Nothing

        Me.Actions.Add(Me.SimpleAction1)

    End Sub
    '//<summary>
    '/// Fires when the Controller is activated. OnActivated overrides the Controller Activated event.
    '/// </summary>
    Protected Overrides Sub OnActivated()
        MyBase.OnActivated()
    End Sub
    '<summary>
    '/// This method is called when a Controller is deactivated. OnDeactivated overrides the Controller Deactivated event method.
    '/// </summary>
    Protected Overrides Sub OnDeactivated()
        MyBase.OnDeactivated()
    End Sub

    Private Sub SimpleAction1_Execute(sender As Object, e As SimpleActionExecuteEventArgs)

    End Sub
    Private Sub UpdateActivity()
    End Sub

    Private Sub InitializeComponent()

    End Sub


    Private Sub SimpleAction1_Execute_1(sender As Object, e As SimpleActionExecuteEventArgs) Handles SimpleAction1.Execute
        ' Cast as WinApplication but held as XafApplication, because the calls below need members
        ' of both types.
        Dim app As DevExpress.ExpressApp.XafApplication = CType(Application, WinApplication)

        ' All windows are closed before the dialog opens, so none of them keep showing the old
        ' language.
        CType(Application, WinApplication).ShowViewStrategy.CloseAllWindows()

        Dim mySelectLanguage As New SelectLanguage

        ' ShowDialog blocks until the dialog closes, so the language read below is whatever value
        ' the shared setting holds at that moment.
        mySelectLanguage.ShowDialog()
        If app IsNot Nothing Then
            '重新获取窗体模式
            app.ShowViewStrategy = CreateShowViewStrategy(app)
            '设置语言
            app.SetLanguage(BaseDC.PubulicModule.MyLanguage)
            CType(app, WinApplication).ShowViewStrategy.ShowStartupWindow()

        End If
    End Sub
    ''' <summary>
    ''' Picks the strategy from options.UIType: TabbedMDI gives a tabbed MDI strategy, StandardMDI
    ''' gives a standard MDI strategy, and SingleWindowSDI gives single-window mode.
    ''' MultipleWindowSDI, any other value, a missing model or options without the Windows interface
    ''' all keep the multiple-windows default.
    ''' </summary>
    Protected Function CreateShowViewStrategy(ByVal app As XafApplication) As ShowViewStrategyBase
        Dim strategy As ShowViewStrategyBase = New ShowInMultipleWindowsStrategy(app)

        If app.Model Is Nothing Then
            Return strategy

        End If


        ' TryCast yields Nothing when the options node does not implement the Windows options
        ' interface, and that case keeps the default strategy.
        Dim options As DevExpress.ExpressApp.Win.SystemModule.IModelOptionsWin = TryCast(app.Model.Options, DevExpress.ExpressApp.Win.SystemModule.IModelOptionsWin)
        If options Is Nothing Then
            Return strategy

        End If

        Select Case options.UIType
            Case DevExpress.ExpressApp.UIType.TabbedMDI
                strategy = New DevExpress.ExpressApp.Win.MdiShowViewStrategy(app, DevExpress.ExpressApp.Win.Templates.MdiMode.Tabbed)
                Exit Select
            Case DevExpress.ExpressApp.UIType.SingleWindowSDI
                strategy = New DevExpress.ExpressApp.Win.ShowInSingleWindowStrategy(app)
                Exit Select
            Case DevExpress.ExpressApp.UIType.StandardMDI
                strategy = New DevExpress.ExpressApp.Win.MdiShowViewStrategy(app, DevExpress.ExpressApp.Win.Templates.MdiMode.Standard)
                Exit Select
            Case DevExpress.ExpressApp.UIType.MultipleWindowSDI
                Exit Select
        End Select

        Return strategy
    End Function

End Class
