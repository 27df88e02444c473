// Stand-in for DevExpress.XtraRichEdit: RichEditControl holds the loaded document's bytes (any format:
// rtf, doc, docx, txt ...), loads them from a file or a stream, saves them back unchanged (it converts
// nothing, whatever format is asked for) and raises DocumentLoaded and ContentChanged; it renders a plain
// view only. Also its options, commands (FileOpen loads a file that an OpenFileDialog asks for), the command
// factory service in the control's service container, and the repository items of its designer code.
using System;
using System.IO;
using DevExpress.Office;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraRichEdit.Commands;
using DevExpress.XtraRichEdit.Services;

namespace DevExpress.XtraRichEdit
{
    public enum DocumentFormat { Undefined, PlainText, Rtf, Html, OpenXml, Doc }
    public enum PrintPreviewFormKind { Default, Bars, Ribbon }

    public interface IRichEditControl
    {
        void LoadDocument(string fileName);
    }

    public class RichEditControl : DocumentViewBase, IRichEditControl
    {
        public RichEditControl()
        {
            AddService(typeof(IRichEditCommandFactoryService), new RichEditCommandFactoryService(this));
        }

        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public object MenuManager { get; set; }
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();

        public event EventHandler DocumentLoaded;
        public event EventHandler ContentChanged;

        /// <summary>
        /// The format argument is ignored here and in the stream overload, so the bytes are taken
        /// as they are; DevExpress RichEditControl reads the document in the format it is given.
        /// </summary>
        public void LoadDocument(string fileName, DocumentFormat format) => LoadDocument(fileName);
        public void LoadDocument(Stream stream, DocumentFormat format) => LoadFrom(stream);
        /// <summary>
        /// Both save overloads ignore the format and write the held bytes back. DevExpress writes
        /// the document out in the format that is asked for.
        /// </summary>
        public void SaveDocument(Stream stream, DocumentFormat format) => SaveTo(stream);
        public void SaveDocument(string fileName, DocumentFormat format) => SaveTo(fileName);

        protected override void ExecuteFileOpen() =>
            GetService<IRichEditCommandFactoryService>()?.CreateCommand(RichEditCommandId.FileOpen)?.Execute();

        protected override void OnDocumentLoaded(string fileName)
        {
            DocumentLoaded?.Invoke(this, EventArgs.Empty);
            ContentChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    public class RichEditControlOptions
    {
        public ExportOptions Export { get; } = new ExportOptions();
        public PrintingOptions Printing { get; } = new PrintingOptions();

        public class ExportOptions { public RtfOptions Rtf { get; } = new RtfOptions(); }
        public class RtfOptions { public bool ExportTheme { get; set; } }
        public class PrintingOptions { public PrintPreviewFormKind PrintPreviewFormKind { get; set; } }
    }
}

namespace DevExpress.XtraRichEdit.Commands
{
    public enum RichEditCommandId { FileOpen }

    public abstract class RichEditCommand
    {
        protected RichEditCommand(IRichEditControl control) { Control = control; }
        public IRichEditControl Control { get; }
        public virtual void Execute() => ExecuteCore();
        protected abstract void ExecuteCore();
    }

    /// <summary>FileOpen: asks for a document and loads it into the control.</summary>
    public class LoadDocumentCommand : RichEditCommand
    {
        public LoadDocumentCommand(IRichEditControl control) : base(control) { }

        protected override void ExecuteCore()
        {
            var fileName = DocumentViewBase.AskFileName("Word documents|*.docx;*.doc;*.rtf;*.txt|All files|*.*");
            if (fileName != null) Control.LoadDocument(fileName);
        }
    }
}

namespace DevExpress.XtraRichEdit.Services
{
    public interface IRichEditCommandFactoryService
    {
        RichEditCommand CreateCommand(RichEditCommandId id);
    }

    class RichEditCommandFactoryService : IRichEditCommandFactoryService
    {
        readonly IRichEditControl control;
        public RichEditCommandFactoryService(IRichEditControl control) { this.control = control; }
        public RichEditCommand CreateCommand(RichEditCommandId id) =>
            id == RichEditCommandId.FileOpen ? new LoadDocumentCommand(control) : null;
    }

    public class RichEditCommandFactoryServiceWrapper : IRichEditCommandFactoryService
    {
        public RichEditCommandFactoryServiceWrapper(IRichEditCommandFactoryService service) { Service = service; }
        public IRichEditCommandFactoryService Service { get; }
        public virtual RichEditCommand CreateCommand(RichEditCommandId id) => Service.CreateCommand(id);
    }
}

namespace DevExpress.XtraRichEdit.Design
{
    public class RepositoryItemRichEditFontSizeEdit : RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
    public class RepositoryItemRichEditStyleEdit : RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
}

namespace DevExpress.XtraRichEdit.Forms.Design
{
    public class RepositoryItemBorderLineStyle : RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
    public class RepositoryItemBorderLineWeight : RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
    public class RepositoryItemFloatingObjectOutlineWeight : RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
}
