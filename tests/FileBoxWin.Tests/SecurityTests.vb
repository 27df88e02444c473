Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.ExpressApp.Security
Imports DevExpress.ExpressApp.Win
Imports DevExpress.ExpressApp.Win.Templates
Imports DevExpress.Persistent.BaseImpl.PermissionPolicy

''' <summary>
''' The tests log on through the application's standard authentication and check what each role may
''' see and edit.
''' </summary>
Public Class SecurityTests
    <Fact>
    Public Sub UserSeesOnlyItsOwnDetailsAndMayNotRenameItself()
        ' The "User" account logs on with an empty password, as StartApp does.
        Dim app = StartApp("User")
        Dim navigation = CType(app.MainWindow.Template, WindowTemplate).Navigation
        ' This account sees only the "Default" group, holding only "My Details"; the file group
        ' does not appear.
        Assert.Equal({"Default"}, navigation.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.Equal({"My Details"}, navigation.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Dim view = CType(app.MainWindow.View, DetailView)
        Assert.Equal("User", CType(view.CurrentObject, PermissionPolicyUser).UserName)
        ' The user may not edit its own UserName, but may edit ChangePasswordOnFirstLogon.
        Assert.False(view.FindItem("UserName").AllowEdit)
        Assert.True(view.FindItem("ChangePasswordOnFirstLogon").AllowEdit)
        ' The user has no read permission on the Excel file type.
        Assert.False(app.IsGranted(GetType(PrisaTra.FileBox.Simple.Module.iExcelMaster), Nothing, Nothing, SecurityOperations.Read))
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndTheLogonWindowStays()
        ' NewApp gives an application that nobody has logged on to yet.
        Dim app = NewApp()
        Dim loggedOn = True
        Dim stayed = False
        Dim logon As Form = Nothing
        Dim seen = RunAnswering(Sub() loggedOn = New LogonForm(app).Logon(),
                                Sub(form)
                                    If TypeOf form Is LogonForm Then
                                        logon = form
                                        ' The credential boxes are found among the children of the
                                        ' form's first control.
                                        Dim boxes = form.Controls(0).Controls.OfType(Of TextBox)().ToList()
                                        boxes.Single(Function(b) b.Name = "UserName").Text = "Admin"
                                        boxes.Single(Function(b) b.Name = "Password").Text = "wrong"
                                        ' The click is posted with BeginInvoke so that it runs
                                        ' after this timer tick returns, inside the logon form's
                                        ' own message loop.
                                        form.BeginInvoke(New Action(Sub() CType(form.AcceptButton, Button).PerformClick()))
                                    Else
                                        ' Any other modal form is the failure message; after
                                        ' closing it, the test checks that the logon form is still
                                        ' visible and then cancels it.
                                        form.Close()
                                        logon.BeginInvoke(New Action(Sub()
                                                                         stayed = logon.Visible
                                                                         CType(logon.CancelButton, Button).PerformClick()
                                                                     End Sub))
                                    End If
                                End Sub)
        Assert.False(loggedOn)
        Assert.True(stayed)
        ' seen(0) is the logon form, so seen(1) is the failure message.
        Assert.Contains("Login failed for 'Admin'", seen(1))
        ' After a failed logon and a cancel, no user is set.
        Assert.Null(app.Security.User)
    End Sub
End Class
