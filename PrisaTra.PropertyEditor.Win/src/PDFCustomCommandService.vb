Imports DevExpress.ExpressApp
Imports DevExpress.ExpressApp.Editors
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPdfViewer
Imports DevExpress.XtraPdfViewer.Commands
Imports DevExpress.XtraPdfViewer.Localization
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel

''' <summary>
''' Command factory that builds each viewer command by reflection, passing the viewer as the one
''' constructor argument; built around the viewer's own service, it gives the custom open command
''' and leaves every other command to that service.
''' </summary>
Public Class PDFCustomCommandService
    Implements IPdfViewerCommandFactoryService

    ''' <summary>
    ''' Maps a command id to the constructor found for its type. An id with no entry goes to the
    ''' wrapped service, and gives Nothing when there is none.
    ''' </summary>
    Private ReadOnly commandConstructorTable As New Dictionary(Of PdfViewerCommandId, ConstructorInfo)()

    Private ReadOnly service As IPdfViewerCommandFactoryService
    Private ReadOnly control As PdfViewer
    Public Property Container As PDFUserControl

    Public Property WinPropertyEditor As PDFViewPropertyEditor

    ''' <summary>
    ''' Keeps the viewer's original factory service, the user control and the editor. This
    ''' constructor adds no table entries, so on an instance built this way CreateCommand
    ''' gives PDFCustomOpenDocumentCommand for OpenFile and the wrapped service's command for
    ''' every other id.
    ''' </summary>
    Public Sub New(ByVal sourceService As IPdfViewerCommandFactoryService, ByVal usercontrol As PDFUserControl, ByVal editor As PDFViewPropertyEditor)
        service = sourceService
        Me.Container = usercontrol
        Me.WinPropertyEditor = editor
    End Sub
    ''' <summary>
    ''' Registers each built-in command type under its id. Every type needs a constructor that
    ''' takes the viewer, and each id may appear only once.
    ''' </summary>
    Friend Sub New(ByVal control As PdfViewer)
        Me.control = control

        ' Add an existing command
        AddCommandConstructor(PdfViewerCommandId.OpenFile, GetType(PdfOpenFileCommand))
        AddCommandConstructor(PdfViewerCommandId.SaveAsFile, GetType(PdfSaveAsFileCommand))
        AddCommandConstructor(PdfViewerCommandId.ExportFormData, GetType(PdfExportFormDataCommand))
        AddCommandConstructor(PdfViewerCommandId.ImportFormData, GetType(PdfImportFormDataCommand))
        AddCommandConstructor(PdfViewerCommandId.PrintFile, GetType(PdfPrintFileCommand))
        AddCommandConstructor(PdfViewerCommandId.PreviousPage, GetType(PdfPreviousPageCommand))
        AddCommandConstructor(PdfViewerCommandId.NextPage, GetType(PdfNextPageCommand))
        AddCommandConstructor(PdfViewerCommandId.SetPageNumber, GetType(PdfSetPageNumberCommand))
        AddCommandConstructor(PdfViewerCommandId.FindText, GetType(PdfFindTextCommand))
        AddCommandConstructor(PdfViewerCommandId.ZoomIn, GetType(PdfZoomInCommand))
        AddCommandConstructor(PdfViewerCommandId.ZoomOut, GetType(PdfZoomOutCommand))
        AddCommandConstructor(PdfViewerCommandId.ShowExactZoomList, GetType(PdfShowExactZoomListCommand))
        AddCommandConstructor(PdfViewerCommandId.Zoom500, GetType(PdfZoom500Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom400, GetType(PdfZoom400Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom200, GetType(PdfZoom200Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom150, GetType(PdfZoom150Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom125, GetType(PdfZoom125Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom100, GetType(PdfZoom100Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom75, GetType(PdfZoom75Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom50, GetType(PdfZoom50Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom25, GetType(PdfZoom25Command))
        AddCommandConstructor(PdfViewerCommandId.Zoom10, GetType(PdfZoom10Command))
        AddCommandConstructor(PdfViewerCommandId.SetActualSizeZoomMode, GetType(PdfSetActualSizeZoomModeCommand))
        AddCommandConstructor(PdfViewerCommandId.SetPageLevelZoomMode, GetType(PdfSetPageLevelZoomModeCommand))
        AddCommandConstructor(PdfViewerCommandId.SetFitWidthZoomMode, GetType(PdfSetFitWidthZoomModeCommand))
        AddCommandConstructor(PdfViewerCommandId.SetFitVisibleZoomMode, GetType(PdfSetFitVisibleZoomModeCommand))
        AddCommandConstructor(PdfViewerCommandId.RotatePageClockwise, GetType(PdfRotatePageClockwiseCommand))
        AddCommandConstructor(PdfViewerCommandId.RotatePageCounterclockwise, GetType(PdfRotatePageCounterclockwiseCommand))
        AddCommandConstructor(PdfViewerCommandId.PreviousView, GetType(PdfPreviousViewCommand))
        AddCommandConstructor(PdfViewerCommandId.NextView, GetType(PdfNextViewCommand))
        AddCommandConstructor(PdfViewerCommandId.ShowDocumentProperties, GetType(PdfShowDocumentPropertiesCommand))
        AddCommandConstructor(PdfViewerCommandId.HandTool, GetType(PdfHandToolCommand))
        AddCommandConstructor(PdfViewerCommandId.SelectTool, GetType(PdfSelectToolCommand))
        AddCommandConstructor(PdfViewerCommandId.MarqueeZoom, GetType(PdfMarqueeZoomCommand))
        AddCommandConstructor(PdfViewerCommandId.SelectAll, GetType(PdfSelectAllCommand))
        AddCommandConstructor(PdfViewerCommandId.Copy, GetType(PdfCopyCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinesWrapLongLines, GetType(PdfOutlinesWrapLongLinesCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinesTextSizeToLarge, GetType(PdfOutlinesTextSizeToLargeCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinesTextSizeToMedium, GetType(PdfOutlinesTextSizeToMediumCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinesTextSizeToSmall, GetType(PdfOutlinesTextSizeToSmallCommand))
        AddCommandConstructor(PdfViewerCommandId.GotoOutline, GetType(PdfOutlinesGotoCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlineViewerHideAfterUse, GetType(PdfOutlinesHideAfterUseCommand))
        AddCommandConstructor(PdfViewerCommandId.ExpandCurrentOutline, GetType(PdfOutlinesExpandCurrentCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinePrintPages, GetType(PdfOutlinesPrintPagesCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinePrintSections, GetType(PdfOutlinesPrintSectionsCommand))
        AddCommandConstructor(PdfViewerCommandId.OutlinesExpandCollapseTopLevel, GetType(PdfOutlinesExpandCollapseTopLevelCommand))
        AddCommandConstructor(PdfViewerCommandId.EnlargePageThumbnails, GetType(PdfEnlargePageThumbnailsCommand))
        AddCommandConstructor(PdfViewerCommandId.ReducePageThumbnails, GetType(PdfReducePageThumbnailsCommand))
        AddCommandConstructor(PdfViewerCommandId.ThumbnailsPrintPages, GetType(PdfThumbnailsPrintPagesCommand))
    End Sub
    Protected Sub AddCommandConstructor(ByVal commandId As PdfViewerCommandId, ByVal commandType As Type)
        ' The match is on the viewer type, as CreateCommand later passes in the viewer.
        Dim constructorInfo As ConstructorInfo = commandType.GetConstructor(New Type() {GetType(PdfViewer)})
        If constructorInfo Is Nothing Then
            ' A command type without that constructor stops registration with the viewer's
            ' localized error text, formatted with the type.
            Throw New Exception(String.Format(XtraPdfViewerLocalizer.GetString(XtraPdfViewerStringId.PdfViewer_CommandWithoutConstructorError), commandType))
        End If
        ' Dictionary.Add throws ArgumentException if an id is registered a second time.
        commandConstructorTable.Add(commandId, constructorInfo)
    End Sub

    ''' <summary>
    ''' Creates a command with a specific IPdfViewerCommandFactoryService service.
    ''' </summary>
    ''' <param name="id">Specifies a command identifier.</param>
    ''' <returns>Returns a command.</returns>
    Public Function CreateCommand(ByVal id As PdfViewerCommandId) As PdfViewerCommand Implements IPdfViewerCommandFactoryService.CreateCommand
        Dim constructor As ConstructorInfo = Nothing
        ' A registered Nothing constructor, and an unregistered id with no wrapped service, give
        ' Nothing instead of throwing.
        If commandConstructorTable.TryGetValue(id, constructor) AndAlso constructor IsNot Nothing Then
            ' TryCast yields Nothing instead of throwing if the created object is not a
            ' PdfViewerCommand.
            Return TryCast(constructor.Invoke(New Object() {control}), PdfViewerCommand)
        End If
        If service IsNot Nothing Then
            If id = PdfViewerCommandId.OpenFile Then Return New PDFCustomOpenDocumentCommand(Container.PdfViewer1, Container, WinPropertyEditor)
            Return service.CreateCommand(id)
        End If
        Return Nothing
    End Function
End Class

''' <summary>
''' Open-file command that runs the stock open and then pushes the viewer's document into the
''' user control and the editor's property value.
''' </summary>
Public Class PDFCustomOpenDocumentCommand
    Inherits PdfOpenFileCommand
    Public Property IsLoad As Boolean
    Public Property Container As PDFUserControl
    Public Property WinPropertyEditor As PDFViewPropertyEditor

    Public Sub New(ByVal control As PdfViewer, ByVal ssContainer As PDFUserControl, ByVal propertyEditor As PDFViewPropertyEditor)
        MyBase.New(control)
        Container = ssContainer
        WinPropertyEditor = propertyEditor
    End Sub

    Public Overrides Sub Execute()
        ' The base command loads the chosen file into the viewer. The document saved below is
        ' whatever the viewer holds after that.
        MyBase.Execute()
        Using ms As New IO.MemoryStream
            Container.PdfViewer1.SaveDocument(ms)
            ms.Position = 0
            ' The control and the property value get the same array, so they share one
            ' reference and not two copies.
            Container.PDFValue = ms.ToArray
            ' Setting PropertyValue writes the bytes to the edited object through the editor.
            WinPropertyEditor.PropertyValue = Container.PDFValue
            ms.Close()
            ms.Dispose()
            GC.Collect()
        End Using
    End Sub
End Class
