Imports System.IO
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.ExpressApp.Win
Imports DevExpress.ExpressApp.Win.SystemModule
Imports DevExpress.ExpressApp.Win.Templates
Imports PrisaTra.BaseDC
Imports PrisaTra.FileBox.Module
Imports PrisaTra.FileBox.Simple.Module
Imports PrisaTra.FileBox.Simple.Module.Win

Public Class MainWindowTests
    ''' <summary>
    ''' Casts the window's template to WindowTemplate, whose Navigation tree, AvailableActions and
    ''' ActionsMenu the tests read; a window with any other template makes the cast throw
    ''' InvalidCastException.
    ''' </summary>
    Private Shared Function Template(window As Window) As WindowTemplate
        Return CType(window.Template, WindowTemplate)
    End Function

    <Fact>
    Public Sub TheMainWindowNavigatesTheFileBoxAndHidesModelEditorAndSkins()
        Dim app = StartApp()
        Dim navigation = Template(app.MainWindow).Navigation
        ' The top level must list the file group first and "Default" second; the tests below rely
        ' on this order when they use Nodes(0) and Nodes(1).
        Assert.Equal({"文件管理", "Default"}, navigation.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        ' The "Default" group holds the user and role entries, listed by caption.
        Assert.Equal({"My Details", "Roles", "Users"}, navigation.Nodes(1).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.Equal({"Excel 文件", "PPT 文件", "Pdf 文件", "Word 文件", "图片文件", "文件分类", "通用文件"},
                     navigation.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        Assert.IsType(Of ListView)(app.MainWindow.View)
        ' A new-record window is opened so that the hidden-action checks also cover a second frame
        ' and not only the main window.
        Dim window = NewRecord(app)
        For Each frame As Frame In {app.MainWindow, window}
            ' Available is False in both frames, so neither the model editor nor the skin chooser
            ' can be reached from the main window or from a detail window.
            Assert.False(frame.GetController(Of EditModelController)().EditModelAction.Available)
            Assert.False(frame.GetController(Of ChooseSkinController)().ChooseSkinAction.Available)
        Next
        ' The language action's caption must be among the actions the main template offers.
        Assert.Contains("切换语言", Template(app.MainWindow).AvailableActions.Select(Function(a) a.Caption))
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    ''' <summary>Runs Tools, 切换语言 choosing the language (after whileAsked, when given); gives back the reopened main
    ''' window's menu captions.</summary>
    Private Shared Function ChangeLanguage(app As XafApplication, name As String, Optional whileAsked As Action = Nothing) As String()
        ' The action shows a modal language dialog, so it runs inside RunAnswering; DoExecute
        ' returns only after the answer callback has closed that dialog.
        RunAnswering(Sub() CType(FindAction(app.MainWindow, "ChangeLanguage"), SimpleAction).DoExecute(),
                     Sub(form)
                         ' whileAsked runs while the dialog is still open and before any choice is
                         ' made, so a caller can act while the program waits for the language.
                         whileAsked?.Invoke()
                         ' The dialog holds exactly one ComboBox whose items are KeyValuePair(Of
                         ' String, String) keyed by language code; Single throws if the code is
                         ' missing or appears twice.
                         Dim box = form.Controls.OfType(Of ComboBox)().Single()
                         box.SelectedItem = box.Items.Cast(Of KeyValuePair(Of String, String)).Single(Function(i) i.Key = name)
                         CType(form.AcceptButton, Button).PerformClick()
                     End Sub)
        ' The captions are read from app.MainWindow after the dialog closes, because the language
        ' change replaces the main window.
        Return Template(app.MainWindow).ActionsMenu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub ChangeLanguageReopensTheStartupWindowInTheChosenLanguage()
        Dim app = StartApp()
        ' The old main window is kept so the test can show it was disposed and replaced rather
        ' than reused.
        Dim oldMain = app.MainWindow
        Dim english = ChangeLanguage(app, "en")
        Assert.True(oldMain.Template.IsDisposed)
        Assert.NotSame(oldMain, app.ShowViewStrategy.MainWindow)
        ' The reopened window still uses a tabbed MDI show-view strategy.
        Assert.Equal(MdiMode.Tabbed, CType(app.ShowViewStrategy, MdiShowViewStrategy).MdiMode)
        ' Switching back to "cn" gives different menu captions than "en", so the menu texts follow
        ' the chosen language.
        Assert.NotEqual(english, ChangeLanguage(app, "cn"))
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub AFileHandedOverWhileTheLanguageIsAskedOpensOnceTheMainWindowIsBack()
        Dim app = StartApp()
        ' A GUID-based name keeps this file apart from any other file in the temp folder.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".rtf")
        File.WriteAllText(path, "{\rtf1 a}")
        ' -1 marks that the callback never ran; a 0 recorded later shows that it ran while no
        ' viewer was open.
        Dim openWhileAsked = -1
        ChangeLanguage(app, "en", Sub()
                                      ' The file is handed over while the language dialog is still
                                      ' waiting for an answer.
                                      app.LoadFile(path)
                                      openWhileAsked = app.Viewers.Count
                                  End Sub)
        ' {0, 1} means that no viewer opened while the dialog was up, and exactly one opened once
        ' the main window was back.
        Assert.Equal({0, 1}, {openWhileAsked, app.Viewers.Count})
        app.Viewers.Single().Close()
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub RegFileFormatStartsTheRegistrationProgram()
        ' FakeProgram writes a shell script under the registration program's name that appends
        ' "run ", its arguments and a line feed to the returned marker file.
        Dim marker = FakeProgram("注册打开方式.exe")
        Dim app = StartApp()
        Assert.True(CType(FindAction(app.MainWindow, "RegFileFormat"), SimpleAction).DoExecute())
        ' "run " followed by only a line feed shows the program started once with no arguments.
        Assert.Equal("run " & vbLf, WaitForFile(marker))
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub BackupAsksThenStartsTheBackupProgramAndClosesTheProgram()
        Dim marker = FakeProgram("备份与还原工具.exe")
        Dim app = StartApp()
        Dim backup = FindAction(app.MainWindow, "BackupData001")
        ' The template is kept so the test can show afterwards that the main form was disposed.
        Dim main = app.MainWindow.Template
        ' Answering No must show exactly one dialog, containing the confirmation text, and must
        ' leave the marker absent, so nothing was started.
        Dim seen = RunAnswering(Sub() WindowTemplate.Execute(backup), Sub(form) form.DialogResult = DialogResult.No)
        Assert.Contains("确认继续吗", seen.Single())
        Assert.False(File.Exists(marker))
        RunAnswering(Sub() WindowTemplate.Execute(backup), Sub(form) form.DialogResult = DialogResult.Yes)
        ' Answering Yes starts the backup program once with the single argument "sub".
        Assert.Equal("run sub" & vbLf, WaitForFile(marker))
        Assert.True(main.IsDisposed)
        ' No CloseAllWindows follows, since the main form is already disposed; DoEvents lets the
        ' pending window messages run.
        Application.DoEvents()
    End Sub

    Private Shared Function Editor(window As Window, name As String) As PropertyEditor
        ' Looks up the property editor by property name; this throws if the window does not show a
        ' DetailView.
        Return CType(window.View, DetailView).FindItem(name)
    End Function
    Private Shared Sub Type(window As Window, name As String, text As String)
        ' Sets the text of the editor's underlying control directly, as a user typing into it
        ' would.
        CType(Editor(window, name).Control, Control).Text = text
    End Sub
    Private Shared Function Lookup(window As Window, name As String) As ComboBox
        ' In these views a lookup editor's control is a ComboBox.
        Return CType(Editor(window, name).Control, ComboBox)
    End Function
    Private Shared Sub Navigate(app As XafApplication, caption As String)
        Dim navigation = Template(app.MainWindow).Navigation
        ' Selects the entry with the given caption in the first navigation group, which changes
        ' the main window's list view; Single throws if no entry, or more than one, has that
        ' caption.
        navigation.SelectedNode = navigation.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = caption)
    End Sub
    Private Shared Function NewRecord(app As XafApplication) As Window
        ' The New action opens the detail view in its own window, which is then the last one in
        ' the Windows list.
        CType(FindAction(app.MainWindow, "New"), SimpleAction).DoExecute()
        Return app.ShowViewStrategy.Windows.Last()
    End Function
    Private Shared Function Save(window As Window) As List(Of String)
        ' Any message box that Save raises, such as a validation error, is closed and its text is
        ' returned; an empty list means the save raised no message.
        Return RunAnswering(Sub() CType(FindAction(window, "Save"), SimpleAction).DoExecute(), Sub(form) form.Close())
    End Function

    <Fact>
    Public Sub RecordsAreCreatedSavedWithTheirRulesListedAndDeleted()
        Dim app = StartApp()
        Navigate(app, "文件分类")
        Dim window = NewRecord(app)
        Type(window, "CategoryName", "Finance")
        ' NodePath is derived from CategoryName before any save: "Finance" gives "/Finance".
        Assert.Equal("/Finance", CType(Editor(window, "NodePath").Control, Control).Text)
        Assert.Empty(Save(window))
        window.Close()
        Dim categories = CType(app.MainWindow.View, ListView)
        Assert.Equal({"/Finance"}, categories.Objects.Select(Function(o) CType(o, iFileCategory).NodePath).ToArray())

        Navigate(app, "Excel 文件")
        window = NewRecord(app)
        Type(window, "Subject", "Budget")
        ' Saving without a category is refused with one message that names the field by its
        ' caption.
        Assert.Contains("""文件分类"" must not be empty.", Save(window).Single())
        Dim category = Lookup(window, "Category")
        ' The drop-down is opened and closed before SelectedIndex is set, as a user would do; the
        ' Save that follows must raise no message, so picking index 1 satisfies the category rule.
        category.DroppedDown = True
        category.DroppedDown = False
        category.SelectedIndex = 1
        Assert.Empty(Save(window))
        window.Close()
        Dim records = CType(app.MainWindow.View, ListView)
        Assert.Equal(1, records.Objects.Count)

        ' Opens the saved record from the list's own object space in a new window, which is taken
        ' as the last window.
        app.ShowViewStrategy.ShowObject(records.Objects(0), records.ObjectSpace)
        Dim opened = app.ShowViewStrategy.Windows.Last()
        ' The reopened record shows the subject that was typed before saving.
        Assert.Equal("Budget", CType(Editor(opened, "Subject").Control, Control).Text)
        opened.Close()

        ' Row 0 is selected so that the Delete action applies to the one saved record.
        CType(records.Control, DataGridView).Rows(0).Selected = True
        CType(FindAction(app.MainWindow, "Delete"), SimpleAction).DoExecute()
        Assert.Empty(records.Objects)
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub ImageListsUseClientModeAndDetailViewControllersDisposeOnCloseNotOnAViewSwitch()
        Dim app = StartApp()
        Dim disposed As New List(Of String)
        ' The list-view controller on the main frame records "list" when it is disposed.
        AddHandler app.MainWindow.GetController(Of ListviewDipose)().Disposed, Sub() disposed.Add("list")
        Navigate(app, "图片文件")
        ' The image list loads its data in Client mode, while the Word list (checked next) uses
        ' Server mode.
        Assert.Equal(CollectionSourceDataAccessMode.Client, CType(app.MainWindow.View, ListView).Model.DataAccessMode)
        Navigate(app, "Word 文件")
        Assert.Equal(CollectionSourceDataAccessMode.Server, CType(app.MainWindow.View, ListView).Model.DataAccessMode)

        Dim window = NewRecord(app)
        AddHandler window.GetController(Of DetailViewDispose)().Disposed, Sub() disposed.Add("detail")
        ' AutoCreatableObjectController is inactive for a new record's detail view.
        Assert.False(window.GetController(Of AutoCreatableObjectController)().Active)
        window.Close()
        Dim frame = app.CreateWindow(False)
        AddHandler frame.GetController(Of DetailViewDispose)().Disposed, Sub() disposed.Add("switched")
        ' Puts a fresh detail view for the given object into the same frame and returns whether
        ' AutoCreatableObjectController is active for it.
        Dim active = Function(record As Object)
                         frame.SetView(app.CreateDetailView(app.CreateObjectSpace(), record))
                         Return frame.GetController(Of AutoCreatableObjectController)().Active.ResultValue
                     End Function
        ' The controller is active for an object marked with AutoCreatableObject and inactive for
        ' one marked AutoCreatableObject(False).
        Assert.Equal({True, False}, {active(New AutoCreated()), active(New NotAutoCreated())})
        ' After two view switches, only the closed window's controller has been disposed, so
        ' switching views does not dispose DetailViewDispose; Distinct collapses repeated Disposed
        ' events.
        Assert.Equal({"detail"}, disposed.Distinct())
        frame.Dispose()
        app.ShowViewStrategy.CloseAllWindows()
        ' Disposing the frame adds "switched", and closing all windows then adds "list", in that
        ' order.
        Assert.Equal({"detail", "switched", "list"}, disposed.Distinct())
    End Sub

    ''' <summary>
    ''' Marked for automatic creation; the opposite case follows.
    ''' </summary>
    <AutoCreatableObject>
    Public Class AutoCreated
    End Class
    <AutoCreatableObject(False)>
    Public Class NotAutoCreated
    End Class
End Class
