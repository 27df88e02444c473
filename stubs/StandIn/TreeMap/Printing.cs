// Stand-in for DevExpress.XtraPrinting: prints, previews and exports as an image what a drawing callback paints;
// it writes no PDF, RTF, MHT or spreadsheet documents.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
namespace DevExpress.XtraPrinting {
	public class PdfExportOptions { }
	public class ComponentPrinter {
		readonly Size size;
		readonly Action<Graphics, Rectangle> draw;
		public ComponentPrinter(Size size, Action<Graphics, Rectangle> draw) { this.size = size; this.draw = draw; }
		PrintDocument Document() {
			PrintDocument document = new PrintDocument();
			// Only a single page is printed because HasMorePages is never set, so anything drawn
			// past that page is lost, while the library splits output into pages.
			document.PrintPage += (s, e) => draw(e.Graphics, new Rectangle(e.MarginBounds.Location, size));
			return document;
		}
		public void Print() => Document().Print();
		public void ShowPrintDialog() {
			using(PrintDialog dialog = new PrintDialog { Document = Document() })
				if(dialog.ShowDialog() == DialogResult.OK) dialog.Document.Print();
		}
		public void ShowPreview() => new PrintPreviewDialog { Document = Document() }.Show();
		public void ExportToImage(Stream stream, ImageFormat format) {
			using(Bitmap bitmap = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))) {
				using(Graphics g = Graphics.FromImage(bitmap)) draw(g, new Rectangle(Point.Empty, size));
				bitmap.Save(stream, format);
			}
		}
		public void ExportToDocument(string format) { throw new NotSupportedException("The printing stand-in writes no " + format + " documents."); }
	}
}
