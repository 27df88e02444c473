/*
 * Adapts the print-preview DocumentViewer for diagrams. It allows zoom from 0.05 to 10 and records
 * a column and row count for the page layout. It swaps in diagram-specific view and scroll
 * controllers, shows a hand cursor that changes while a mouse button is held, and maps navigation
 * and zoom keys to printing commands. DiagramScrollController reads the viewer's view manager and
 * popup form so scrolling can show a "Page: N" tip for the selected page.
 */
using System;
using System.Text;
using System.Windows.Forms;

using DevExpress.Diagram.Core;
using DevExpress.DocumentView;
using DevExpress.DocumentView.Controls;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.Internal;
using DevExpress.XtraPrinting.Localization;
using DevExpress.XtraDiagram.Internal;

namespace DevExpress.XtraDiagram.Native {
	class DiagramDocumentViewer : DevExpress.XtraPrinting.Preview.DocumentViewer {
		/// <summary>
		/// Set in OnMouseDown and cleared in OnMouseUp; TryGetCursor reads it to pick the drag or
		/// plain hand cursor.
		/// </summary>
		bool mouseDown;
		/// <summary>
		/// The layout counts start at 1×1 and change only through SetRowAndColumns, which the three
		/// public view setters call before changing the view.
		/// </summary>
		int fixedRows;
		int fixedColumns;
		public DiagramDocumentViewer() {
			fMinZoom = 0.05f;
			fMaxZoom = 10f;
			fixedColumns = 1;
			fixedRows = 1;
		}
		public int FixedColumns { get { return fixedColumns; } }
		public int FixedRows { get { return fixedRows; } }
		public void SetFixedPageView(int columns, int rows) {
			SetRowAndColumns(columns, rows);
			SetPageView(columns, rows);
		}
		public void SetOnePageView() {
			// A single column needs one row per page, so 5 pages give a 1×5 layout.
			SetRowAndColumns(1, Document.Pages.Count);
			ExecCommand(PrintingSystemCommand.SinglePageScreenAutoWidth);
		}
		public void SetTwoPageView() {
			// Two columns round the row count up, so 5 pages give 5 / 2 = 2.5, which becomes 3
			// rows; 0 pages give 0 rows.
			SetRowAndColumns(2, (int)Math.Ceiling(Document.Pages.Count / 2d));
			ExecCommand(PrintingSystemCommand.ContinuousTwoPageScreenAutoWidth);
		}
		void SetRowAndColumns(int columns, int rows) {
			fixedColumns = columns;
			fixedRows = rows;
		}
		protected override void OnMouseClick(MouseEventArgs e) {
			base.OnMouseClick(e);
			if(e.Button == MouseButtons.Right) PopupForm.HidePopup();
		}
		protected override ViewManager CreateViewManager(ViewControl viewControl) {
			return new DiagramViewManager(this, viewControl);
		}
		protected override void OnZoomChanged(EventArgs e) {
			// Page margins are turned off on every zoom change before the base handler runs.
			ShowPageMargins = false;
			base.OnZoomChanged(e);
		}
		protected override void OnMouseDown(MouseEventArgs e) {
			mouseDown = true;
			base.OnMouseDown(e);
		}
		protected override void OnMouseUp(MouseEventArgs e) {
			mouseDown = false;
			base.OnMouseUp(e);
		}
		protected override bool TryGetCursor(IPage page, ref Cursor value) {
			// The page argument is not consulted, and returning true reports that a cursor was
			// supplied.
			value = mouseDown ? DragCursors.HandDragCursor : DragCursors.HandCursor;
			return true;
		}
		protected override ScrollController CreateScrollController(DevExpress.XtraEditors.HScrollBar hScrollBar, DevExpress.XtraEditors.VScrollBar vScrollBar) {
			return new DiagramScrollController(this, hScrollBar, vScrollBar);
		}
		/// <summary>
		/// Returns true only for the keys it handles, so other keys are left to the caller. Page Up
		/// and Page Down (Prior and Next) share the Left and Right cases, and Divide runs the Zoom
		/// command with the argument 1.
		/// </summary>
		protected override bool HandleKey(Keys key) {
			switch(key) {
				case Keys.Prior:
				case Keys.Left: ExecCommand(PrintingSystemCommand.PreviousPage); return true;
				case Keys.Next:
				case Keys.Right: ExecCommand(PrintingSystemCommand.NextPage); return true;
				case Keys.Home: ExecCommand(PrintingSystemCommand.FirstPage); return true;
				case Keys.End: ExecCommand(PrintingSystemCommand.LastPage); return true;
				case Keys.Add: ExecCommand(PrintingSystemCommand.ZoomIn); return true;
				case Keys.Subtract: ExecCommand(PrintingSystemCommand.ZoomOut); return true;
				case Keys.Divide: ExecCommand(PrintingSystemCommand.Zoom, new object[] { 1 }); return true;
			}
			return false;
		}
	}
	class DiagramScrollController : ScrollController {
		DocumentViewerBase diagramPrintControl;
		public DiagramScrollController(DocumentViewerBase printControl, DevExpress.XtraEditors.HScrollBar hScrollBar, DevExpress.XtraEditors.VScrollBar vScrollBar)
			: base(printControl, hScrollBar, vScrollBar) {
				diagramPrintControl = printControl;
		}
		IPopupForm DiagramPopupForm { get { return diagramPrintControl.PopupForm; } }
		ViewManager DiagramViewManager { get { return diagramPrintControl.ViewManager; } }
		protected override void ShowScrollInfo(float scrollVal) {
			// The page Index is zero-based, so 1 is added for display, and index 0 shows as "Page:
			// 1".
			int currentPageNumber = DiagramViewManager.SelectedPage.Index + 1;
			string pageText = PreviewLocalizer.GetString(PreviewStringId.TB_Page);
			string pageInfoText = pageText + string.Format(": {0}", currentPageNumber);
			// If this viewer already owns the popup, only its text is updated; otherwise the popup
			// opens at the mouse position on the left margin side.
			if(DiagramPopupForm.IsPopupOwner(diagramPrintControl)) {
				DiagramPopupForm.ShowText(pageInfoText);
				return;
			}
			DiagramPopupForm.ShowText(pageInfoText, Cursor.Position, MarginSide.Left, diagramPrintControl);
		}
	}
}
