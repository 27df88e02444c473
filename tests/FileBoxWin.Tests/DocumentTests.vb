Imports System.IO
Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Actions
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.ExpressApp.Model
Imports DevExpress.ExpressApp.Win.Templates
Imports DevExpress.XtraPdfViewer
Imports DevExpress.XtraPdfViewer.Commands
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Services
Imports PrisaTra.FileBox.Simple.Module
Imports PrisaTra.PropertyEditor.Win

Public Class DocumentTests
    ' Mono's file dialog keeps its last folder in HOME, which test.runsettings shares between runs; a folder deleted
    ' since (another checkout's) makes it open with an error box first, which ChooseFile does not answer.
    Shared Sub New()
        File.Delete(Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".mono", "mwf_config"))
    End Sub

    ''' <summary>
    ''' Depth first: each child, then everything under it, so nested editor controls are reached.
    ''' </summary>
    Private Shared Function Descendants(control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

    ''' <summary>Answers an open-file dialog with the path.</summary>
    Private Shared Sub ChooseFile(form As Form, path As String)
        ' Takes the first editable combo box as the file-name box and the first button whose text
        ' contains Open; both choices depend on the layout of Mono's file dialog.
        Dim all = Descendants(form).ToList()
        all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        all.OfType(Of Button)().First(Function(b) b.Text.Contains("Open")).PerformClick()
    End Sub

    Private Shared Function TempFile(extension As String, bytes As Byte()) As String
        ' A Guid name keeps each temp file distinct.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        File.WriteAllBytes(path, bytes)
        Return path
    End Function

    ''' <summary>
    ''' The record gets a new category and a subject, so it passes the required-field rules if
    ''' committed. Its detail view opens in its own object space.
    ''' </summary>
    Private Shared Function NewRecordWindow(app As XafApplication, type As Type) As Window
        Dim objectSpace = app.CreateObjectSpace()
        Dim record = objectSpace.CreateObject(type)
        Dim member = objectSpace.TypesInfo.FindTypeInfo(type)
        Dim category = objectSpace.CreateObject(Of iFileCategory)()
        category.CategoryName = "Docs"
        member.FindMember("Category").SetValue(record, category)
        member.FindMember("Subject").SetValue(record, "S")
        Return app.ShowViewStrategy.ShowView(app.CreateDetailView(objectSpace, record))
    End Function

    Private Shared Function EditorControl(window As Window, name As String) As Control
        ' The control of the named view item, cast from the editor's Object-typed Control.
        Return CType(CType(window.View, DetailView).FindItem(name).Control, Control)
    End Function

    <Fact>
    Public Sub APdfOpenedInItsEditorIsKeptInTheRecord()
        Dim app = StartApp()
        Dim bytes = Text.Encoding.ASCII.GetBytes("%PDF-1.4 test")
        Dim path = TempFile(".pdf", bytes)
        Dim window = NewRecordWindow(app, GetType(iPdfMaster))
        Dim viewer = Descendants(EditorControl(window, "PdfContent")).OfType(Of PdfViewer)().Single()
        ' Runs the viewer's OpenFile command through its factory service; the answering callback
        ' fills the dialog that appears with the temp path.
        RunAnswering(Sub() viewer.GetService(Of IPdfViewerCommandFactoryService)().CreateCommand(PdfViewerCommandId.OpenFile).Execute(), Sub(f) ChooseFile(f, path))
        Dim record = CType(CType(window.View, DetailView).CurrentObject, iPdfMaster)
        Assert.Equal(bytes, record.PdfContent)
        ' The editor's own open command ran, and a factory built from a viewer alone (a Friend constructor) makes
        ' the viewer's commands.
        Assert.Equal(bytes, CType(viewer.Parent, PDFUserControl).PDFValue)
        ' The constructor is Friend, so it is reached through NonPublic binding, and the command
        ' it makes must be bound to this same viewer.
        Dim factory = CType(Activator.CreateInstance(GetType(PDFCustomCommandService), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {viewer}, Nothing), PDFCustomCommandService)
        Assert.Same(viewer, factory.CreateCommand(PdfViewerCommandId.ZoomIn).Control)
        ' Committing, closing and reopening the record checks that the PDF editor loads the stored
        ' bytes back into a new viewer.
        window.View.ObjectSpace.CommitChanges()
        window.Close()
        Dim reopened = app.ShowViewStrategy.ShowObject(record, Nothing)
        Using saved As New MemoryStream()
            Descendants(EditorControl(reopened, "PdfContent")).OfType(Of PdfViewer)().Single().SaveDocument(saved)
            Assert.Equal(bytes, saved.ToArray())
        End Using
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub FileOpenInTheWordAndExcelEditorsPutsTheDocumentIntoTheRecord()
        Dim app = StartApp()
        Dim word = NewRecordWindow(app, GetType(iWordMaster))
        ' The record must hold this file's exact bytes.
        Dim docx = TempFile(".docx", {80, 75, 3, 4, 1, 2, 3})
        Dim richEdit = CType(EditorControl(word, "WContent"), RichEditUserControl).RichEditControl
        RunAnswering(Sub() richEdit.GetService(Of IRichEditCommandFactoryService)().CreateCommand(RichEditCommandId.FileOpen).Execute(), Sub(f) ChooseFile(f, docx))
        Assert.Equal(File.ReadAllBytes(docx), CType(CType(word.View, DetailView).CurrentObject, iWordMaster).WContent)

        Dim excel = NewRecordWindow(app, GetType(iExcelMaster))
        Dim xlsx = TempFile(".xlsx", {80, 75, 3, 4, 9, 8})
        ' The Excel editor's control is a FullScreenSpreadSheet, so the SpreadsheetControl is
        ' found among its descendants.
        Dim sheet = Descendants(EditorControl(excel, "ExcelContent")).OfType(Of SpreadsheetControl)().Single()
        RunAnswering(Sub() sheet.GetService(Of ISpreadsheetCommandFactoryService)().CreateCommand(SpreadsheetCommandId.FileOpen).Execute(), Sub(f) ChooseFile(f, xlsx))
        Assert.Equal(File.ReadAllBytes(xlsx), CType(CType(excel.View, DetailView).CurrentObject, iExcelMaster).ExcelContent)
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    ''' <summary>
    ''' Each case pairs an extension with the control type its viewer shows; a .csv file is expected
    ''' in the spreadsheet.
    ''' </summary>
    <Theory>
    <InlineData(".pdf", GetType(PDFUserControl))>
    <InlineData(".xlsx", GetType(FullScreenSpreadSheet))>
    <InlineData(".csv", GetType(FullScreenSpreadSheet))>
    <InlineData(".rtf", GetType(RichEditUserControl))>
    Public Sub AFileHandedToTheProgramOpensInItsViewer(extension As String, viewerType As Type)
        Dim path = TempFile(extension, {1, 2, 3})
        Dim app = StartApp()
        app.LoadFile(path)
        ' Exactly one viewer window is expected, with the viewer control first and the file name
        ' as its title.
        Dim viewer = app.Viewers.Single()
        Assert.IsType(viewerType, viewer.Controls(0))
        Assert.Equal(IO.Path.GetFileName(path), viewer.Text)
        viewer.Close()
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub EveryFileHandedOverBeforeTheMainWindowIsUpOpensInOrder()
        Dim paths = {TempFile(".pdf", {1}), TempFile(".rtf", {2})}
        ' The files are handed over in the beforeLogon callback, before the main window is up. The
        ' viewers must open in the same order and be titled with the file names.
        Dim app = StartApp(beforeLogon:=Sub(a) Array.ForEach(paths, AddressOf a.LoadFile))
        Assert.Equal(paths.Select(AddressOf Path.GetFileName), app.Viewers.Select(Function(v) v.Text))
        app.Viewers.ToList().ForEach(Sub(v) v.Close())
        app.ShowViewStrategy.CloseAllWindows()
    End Sub

    <Fact>
    Public Sub TheWelcomeEditorShowsTheWelcomeControl()
        ' The editor is built directly from the types info, without an application, for the
        ' CategoryName member of iFileCategory.
        Dim editor As New WelcomeEditor(GetType(iFileCategory), New ModelMemberViewItem(DevExpress.ExpressApp.DC.XafTypesInfo.Instance.FindTypeInfo(GetType(iFileCategory)).FindMember("CategoryName")))
        editor.CreateControl()
        Assert.IsType(Of WelcomeControl)(editor.Control)
    End Sub
End Class
