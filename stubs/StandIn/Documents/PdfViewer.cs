// Stand-in for DevExpress.XtraPdfViewer: PdfViewer holds the loaded PDF's bytes, loads them from a file
// or a stream, saves them back unchanged, and raises DocumentChanged on each load; it renders a plain view
// only. Also its command ids and commands (PdfOpenFileCommand loads a file that an OpenFileDialog asks for;
// the other commands act on the rendering, which the stand-in has not, and do nothing), the command
// factory service in the viewer's service container, and the localizer text that 010 asks for.
using System.IO;
using DevExpress.Office;
using DevExpress.XtraPdfViewer.Commands;

namespace DevExpress.XtraPdfViewer
{
    public delegate void PdfDocumentChangedEventHandler(object sender, PdfDocumentChangedEventArgs e);

    public class PdfDocumentChangedEventArgs : System.EventArgs
    {
        public PdfDocumentChangedEventArgs(string documentFilePath) { DocumentFilePath = documentFilePath; }
        public string DocumentFilePath { get; }
    }

    public interface IPdfViewerCommandFactoryService
    {
        PdfViewerCommand CreateCommand(PdfViewerCommandId id);
    }

    class PdfViewerCommandFactoryService : IPdfViewerCommandFactoryService
    {
        readonly PdfViewer viewer;
        public PdfViewerCommandFactoryService(PdfViewer viewer) { this.viewer = viewer; }
        /// <summary>
        /// Only OpenFile yields a command in this stub, and any other id gives null, so callers
        /// that go through ExecuteFileOpen or this service get nothing for the other ids. In
        /// DevExpress the factory creates a command for each id.
        /// </summary>
        public PdfViewerCommand CreateCommand(PdfViewerCommandId id) =>
            id == PdfViewerCommandId.OpenFile ? new PdfOpenFileCommand(viewer) : null;
    }

    public class PdfViewer : DocumentViewBase
    {
        public PdfViewer()
        {
            AddService(typeof(IPdfViewerCommandFactoryService), new PdfViewerCommandFactoryService(this));
        }

        /// <summary>The stand-in copies every loaded stream, so it never keeps one attached.</summary>
        public bool DetachStreamAfterLoadComplete { get; set; }

        public event PdfDocumentChangedEventHandler DocumentChanged;

        public void LoadDocument(Stream stream) => LoadFrom(stream);
        public void SaveDocument(Stream stream) => SaveTo(stream);
        public void SaveDocument(string fileName) => SaveTo(fileName);

        protected override void ExecuteFileOpen() =>
            GetService<IPdfViewerCommandFactoryService>()?.CreateCommand(PdfViewerCommandId.OpenFile)?.Execute();

        protected override void OnDocumentLoaded(string fileName) =>
            DocumentChanged?.Invoke(this, new PdfDocumentChangedEventArgs(fileName));
    }
}

namespace DevExpress.XtraPdfViewer.Localization
{
    public enum XtraPdfViewerStringId { PdfViewer_CommandWithoutConstructorError }

    public static class XtraPdfViewerLocalizer
    {
        /// <summary>
        /// The id is ignored and the same fixed English format string comes back for any id. The
        /// DevExpress localizer looks the text up per id and culture.
        /// </summary>
        public static string GetString(XtraPdfViewerStringId id) =>
            "The {0} command has no constructor that takes the command factory service.";
    }
}

namespace DevExpress.XtraPdfViewer.Commands
{
    public enum PdfViewerCommandId
    {
        OpenFile, SaveAsFile, ExportFormData, ImportFormData, PrintFile, PreviousPage, NextPage, SetPageNumber, FindText, ZoomIn, ZoomOut, ShowExactZoomList, Zoom500, Zoom400, Zoom200, Zoom150, Zoom125, Zoom100, Zoom75, Zoom50, Zoom25, Zoom10, SetActualSizeZoomMode, SetPageLevelZoomMode, SetFitWidthZoomMode, SetFitVisibleZoomMode, RotatePageClockwise, RotatePageCounterclockwise, PreviousView, NextView, ShowDocumentProperties, HandTool, SelectTool, MarqueeZoom, SelectAll, Copy, OutlinesWrapLongLines, OutlinesTextSizeToLarge, OutlinesTextSizeToMedium, OutlinesTextSizeToSmall, GotoOutline, OutlineViewerHideAfterUse, ExpandCurrentOutline, OutlinePrintPages, OutlinePrintSections, OutlinesExpandCollapseTopLevel, EnlargePageThumbnails, ReducePageThumbnails, ThumbnailsPrintPages
    }

    public class PdfViewerCommand
    {
        public PdfViewerCommand(PdfViewer control) { Control = control; }
        public PdfViewer Control { get; }
        public virtual void Execute() { }
    }

    /// <summary>OpenFile: asks for a PDF and loads it into the viewer.</summary>
    public class PdfOpenFileCommand : PdfViewerCommand
    {
        public PdfOpenFileCommand(PdfViewer control) : base(control) { }

        public override void Execute()
        {
            var fileName = DocumentViewBase.AskFileName("PDF files|*.pdf|All files|*.*");
            if (fileName != null) Control.LoadDocument(fileName);
        }
    }

    public class PdfSaveAsFileCommand : PdfViewerCommand { public PdfSaveAsFileCommand(PdfViewer c) : base(c) { } }
    public class PdfExportFormDataCommand : PdfViewerCommand { public PdfExportFormDataCommand(PdfViewer c) : base(c) { } }
    public class PdfImportFormDataCommand : PdfViewerCommand { public PdfImportFormDataCommand(PdfViewer c) : base(c) { } }
    public class PdfPrintFileCommand : PdfViewerCommand { public PdfPrintFileCommand(PdfViewer c) : base(c) { } }
    public class PdfPreviousPageCommand : PdfViewerCommand { public PdfPreviousPageCommand(PdfViewer c) : base(c) { } }
    public class PdfNextPageCommand : PdfViewerCommand { public PdfNextPageCommand(PdfViewer c) : base(c) { } }
    public class PdfSetPageNumberCommand : PdfViewerCommand { public PdfSetPageNumberCommand(PdfViewer c) : base(c) { } }
    public class PdfFindTextCommand : PdfViewerCommand { public PdfFindTextCommand(PdfViewer c) : base(c) { } }
    public class PdfZoomInCommand : PdfViewerCommand { public PdfZoomInCommand(PdfViewer c) : base(c) { } }
    public class PdfZoomOutCommand : PdfViewerCommand { public PdfZoomOutCommand(PdfViewer c) : base(c) { } }
    public class PdfShowExactZoomListCommand : PdfViewerCommand { public PdfShowExactZoomListCommand(PdfViewer c) : base(c) { } }
    public class PdfZoom500Command : PdfViewerCommand { public PdfZoom500Command(PdfViewer c) : base(c) { } }
    public class PdfZoom400Command : PdfViewerCommand { public PdfZoom400Command(PdfViewer c) : base(c) { } }
    public class PdfZoom200Command : PdfViewerCommand { public PdfZoom200Command(PdfViewer c) : base(c) { } }
    public class PdfZoom150Command : PdfViewerCommand { public PdfZoom150Command(PdfViewer c) : base(c) { } }
    public class PdfZoom125Command : PdfViewerCommand { public PdfZoom125Command(PdfViewer c) : base(c) { } }
    public class PdfZoom100Command : PdfViewerCommand { public PdfZoom100Command(PdfViewer c) : base(c) { } }
    public class PdfZoom75Command : PdfViewerCommand { public PdfZoom75Command(PdfViewer c) : base(c) { } }
    public class PdfZoom50Command : PdfViewerCommand { public PdfZoom50Command(PdfViewer c) : base(c) { } }
    public class PdfZoom25Command : PdfViewerCommand { public PdfZoom25Command(PdfViewer c) : base(c) { } }
    public class PdfZoom10Command : PdfViewerCommand { public PdfZoom10Command(PdfViewer c) : base(c) { } }
    public class PdfSetActualSizeZoomModeCommand : PdfViewerCommand { public PdfSetActualSizeZoomModeCommand(PdfViewer c) : base(c) { } }
    public class PdfSetPageLevelZoomModeCommand : PdfViewerCommand { public PdfSetPageLevelZoomModeCommand(PdfViewer c) : base(c) { } }
    public class PdfSetFitWidthZoomModeCommand : PdfViewerCommand { public PdfSetFitWidthZoomModeCommand(PdfViewer c) : base(c) { } }
    public class PdfSetFitVisibleZoomModeCommand : PdfViewerCommand { public PdfSetFitVisibleZoomModeCommand(PdfViewer c) : base(c) { } }
    public class PdfRotatePageClockwiseCommand : PdfViewerCommand { public PdfRotatePageClockwiseCommand(PdfViewer c) : base(c) { } }
    public class PdfRotatePageCounterclockwiseCommand : PdfViewerCommand { public PdfRotatePageCounterclockwiseCommand(PdfViewer c) : base(c) { } }
    public class PdfPreviousViewCommand : PdfViewerCommand { public PdfPreviousViewCommand(PdfViewer c) : base(c) { } }
    public class PdfNextViewCommand : PdfViewerCommand { public PdfNextViewCommand(PdfViewer c) : base(c) { } }
    public class PdfShowDocumentPropertiesCommand : PdfViewerCommand { public PdfShowDocumentPropertiesCommand(PdfViewer c) : base(c) { } }
    public class PdfHandToolCommand : PdfViewerCommand { public PdfHandToolCommand(PdfViewer c) : base(c) { } }
    public class PdfSelectToolCommand : PdfViewerCommand { public PdfSelectToolCommand(PdfViewer c) : base(c) { } }
    public class PdfMarqueeZoomCommand : PdfViewerCommand { public PdfMarqueeZoomCommand(PdfViewer c) : base(c) { } }
    public class PdfSelectAllCommand : PdfViewerCommand { public PdfSelectAllCommand(PdfViewer c) : base(c) { } }
    public class PdfCopyCommand : PdfViewerCommand { public PdfCopyCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesWrapLongLinesCommand : PdfViewerCommand { public PdfOutlinesWrapLongLinesCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesTextSizeToLargeCommand : PdfViewerCommand { public PdfOutlinesTextSizeToLargeCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesTextSizeToMediumCommand : PdfViewerCommand { public PdfOutlinesTextSizeToMediumCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesTextSizeToSmallCommand : PdfViewerCommand { public PdfOutlinesTextSizeToSmallCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesGotoCommand : PdfViewerCommand { public PdfOutlinesGotoCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesHideAfterUseCommand : PdfViewerCommand { public PdfOutlinesHideAfterUseCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesExpandCurrentCommand : PdfViewerCommand { public PdfOutlinesExpandCurrentCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesPrintPagesCommand : PdfViewerCommand { public PdfOutlinesPrintPagesCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesPrintSectionsCommand : PdfViewerCommand { public PdfOutlinesPrintSectionsCommand(PdfViewer c) : base(c) { } }
    public class PdfOutlinesExpandCollapseTopLevelCommand : PdfViewerCommand { public PdfOutlinesExpandCollapseTopLevelCommand(PdfViewer c) : base(c) { } }
    public class PdfEnlargePageThumbnailsCommand : PdfViewerCommand { public PdfEnlargePageThumbnailsCommand(PdfViewer c) : base(c) { } }
    public class PdfReducePageThumbnailsCommand : PdfViewerCommand { public PdfReducePageThumbnailsCommand(PdfViewer c) : base(c) { } }
    public class PdfThumbnailsPrintPagesCommand : PdfViewerCommand { public PdfThumbnailsPrintPagesCommand(PdfViewer c) : base(c) { } }
}
