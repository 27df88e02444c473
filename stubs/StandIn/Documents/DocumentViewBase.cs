// Stand-in: the part that the document controls of the stand-in (RichEditControl, SpreadsheetControl,
// PdfViewer) share. It holds the loaded document's bytes exactly as loaded, loads them from a file or
// a stream, saves them back unchanged, keeps the control's services, and shows a plain view: one line
// naming the document and its size, and a context menu whose Open runs the control's FileOpen command.
using System;
using System.ComponentModel.Design;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DevExpress.Office
{
    public abstract class DocumentViewBase : Control
    {
        readonly ServiceContainer services = new ServiceContainer();
        byte[] content = new byte[0];
        string documentName;

        protected DocumentViewBase()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.Window;
            ContextMenuStrip = new ContextMenuStrip();
            ContextMenuStrip.Items.Add("Open...", null, (s, e) => ExecuteFileOpen());
        }

        /// <summary>Runs the FileOpen command that the control's command factory service creates.</summary>
        protected abstract void ExecuteFileOpen();

        /// <summary>Raises the control's own events after a document was loaded.</summary>
        protected abstract void OnDocumentLoaded(string fileName);

        public bool Modified { get; set; }

        public void LoadDocument(string fileName)
        {
            SetContent(File.ReadAllBytes(fileName), fileName);
        }

        protected void LoadFrom(Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                SetContent(ms.ToArray(), null);
            }
        }

        protected void SaveTo(Stream stream)
        {
            stream.Write(content, 0, content.Length);
            Modified = false;
        }

        protected void SaveTo(string fileName)
        {
            File.WriteAllBytes(fileName, content);
            Modified = false;
        }

        void SetContent(byte[] bytes, string fileName)
        {
            content = bytes;
            documentName = fileName;
            Modified = false;
            Invalidate();
            OnDocumentLoaded(fileName);
        }

        public T GetService<T>() => (T)services.GetService(typeof(T));
        public new object GetService(Type serviceType) => services.GetService(serviceType);
        public void AddService(Type serviceType, object service) => services.AddService(serviceType, service);
        public void RemoveService(Type serviceType) => services.RemoveService(serviceType);

        public T ReplaceService<T>(T service) where T : class
        {
            var old = GetService<T>();
            RemoveService(typeof(T));
            if (service != null) AddService(typeof(T), service);
            return old;
        }

        /// <summary>Asks for a file to open; null when the dialog is cancelled.</summary>
        internal static string AskFileName(string filter)
        {
            using (var dialog = new OpenFileDialog { Filter = filter })
                return dialog.ShowDialog() == DialogResult.OK ? dialog.FileName : null;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var text = content.Length == 0 ? "(empty document)"
                : (documentName == null ? "document" : Path.GetFileName(documentName)) + ", " + content.Length + " bytes";
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, ForeColor,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}
