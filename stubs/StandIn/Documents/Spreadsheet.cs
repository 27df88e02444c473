// Stand-in for DevExpress.XtraSpreadsheet and DevExpress.Spreadsheet.DocumentFormat: SpreadsheetControl
// holds the loaded workbook's bytes (xlsx, xls, xlsm, csv ...), loads them from a file or a stream, saves
// them back unchanged (it converts nothing, whatever format is asked for) and raises DocumentLoaded and
// ContentChanged; it renders a plain view only. Also the FileOpen command (it loads a file that an
// OpenFileDialog asks for) and the command factory service in the control's service container.
using System;
using System.IO;
using DevExpress.Office;
using DevExpress.Spreadsheet;
using DevExpress.XtraSpreadsheet.Commands;
using DevExpress.XtraSpreadsheet.Services;

namespace DevExpress.Spreadsheet
{
    public enum DocumentFormat { Undefined, Xlsx, Xls, Xlsm, Csv, Text, OpenXml = Xlsx }
}

namespace DevExpress.XtraSpreadsheet
{
    public interface ISpreadsheetControl
    {
        void LoadDocument(string fileName);
    }

    public class SpreadsheetControl : DocumentViewBase, ISpreadsheetControl
    {
        public SpreadsheetControl()
        {
            AddService(typeof(ISpreadsheetCommandFactoryService), new SpreadsheetCommandFactoryService(this));
        }

        public event EventHandler DocumentLoaded;
        public event EventHandler ContentChanged;

        public void LoadDocument(string fileName, DocumentFormat format) => LoadDocument(fileName);
        public void LoadDocument(Stream stream, DocumentFormat format) => LoadFrom(stream);
        public void SaveDocument(Stream stream, DocumentFormat format) => SaveTo(stream);
        public void SaveDocument(string fileName, DocumentFormat format) => SaveTo(fileName);

        protected override void ExecuteFileOpen() =>
            GetService<ISpreadsheetCommandFactoryService>()?.CreateCommand(SpreadsheetCommandId.FileOpen)?.Execute();

        protected override void OnDocumentLoaded(string fileName)
        {
            DocumentLoaded?.Invoke(this, EventArgs.Empty);
            ContentChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace DevExpress.XtraSpreadsheet.Commands
{
    public enum SpreadsheetCommandId { FileOpen }

    public abstract class SpreadsheetCommand
    {
        protected SpreadsheetCommand(ISpreadsheetControl control) { Control = control; }
        public ISpreadsheetControl Control { get; }
        public abstract void Execute();
    }

    /// <summary>FileOpen: asks for a workbook and loads it into the control.</summary>
    public class OpenDocumentCommand : SpreadsheetCommand
    {
        public OpenDocumentCommand(ISpreadsheetControl control) : base(control) { }

        public override void Execute()
        {
            var fileName = DocumentViewBase.AskFileName("Workbooks|*.xlsx;*.xls;*.xlsm;*.csv|All files|*.*");
            if (fileName != null) Control.LoadDocument(fileName);
        }
    }
}

namespace DevExpress.XtraSpreadsheet.Services
{
    public interface ISpreadsheetCommandFactoryService
    {
        SpreadsheetCommand CreateCommand(SpreadsheetCommandId id);
    }

    class SpreadsheetCommandFactoryService : ISpreadsheetCommandFactoryService
    {
        readonly ISpreadsheetControl control;
        public SpreadsheetCommandFactoryService(ISpreadsheetControl control) { this.control = control; }
        public SpreadsheetCommand CreateCommand(SpreadsheetCommandId id) =>
            id == SpreadsheetCommandId.FileOpen ? new OpenDocumentCommand(control) : null;
    }

    public class SpreadsheetCommandFactoryServiceWrapper : ISpreadsheetCommandFactoryService
    {
        public SpreadsheetCommandFactoryServiceWrapper(ISpreadsheetCommandFactoryService service) { Service = service; }
        public ISpreadsheetCommandFactoryService Service { get; }
        public virtual SpreadsheetCommand CreateCommand(SpreadsheetCommandId id) => Service.CreateCommand(id);
    }
}
