// Stand-in for DevExpress.XtraEditors (base control, form, scroll bars) and the print preview of
// DevExpress.XtraPrinting / DevExpress.DocumentView, as the diagram part (003) calls them: a viewer with pages,
// zoom bounds and page commands; it renders nothing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraEditors {
	public class BaseControl : Control { }
	public class XtraForm : Form { public static bool SuppressDeactivation { get; set; } }
	public interface IFocusablePopupForm { bool AllowFocus { get; } }
	public class HScrollBar : System.Windows.Forms.HScrollBar { }
	public class VScrollBar : System.Windows.Forms.VScrollBar { }
}
namespace DevExpress.DocumentView {
	public interface IPage { int Index { get; } }
	public class Page : IPage { public Page(int index) { Index = index; } public int Index { get; private set; } }
	public class Document { public Document(int pageCount) { Pages = new List<IPage>(); for(int i = 0; i < pageCount; i++) Pages.Add(new Page(i)); } public IList<IPage> Pages { get; private set; } }
	public enum MarginSide { Left, Right }
	public interface IPopupForm {
		void HidePopup();
		bool IsPopupOwner(object owner);
		void ShowText(string text);
		void ShowText(string text, Point location, MarginSide side, object owner);
	}
}
namespace DevExpress.DocumentView.Controls {
	public class ViewControl : Control { }
	public class ViewManager {
		public ViewManager(DocumentViewerBase viewer, ViewControl viewControl) { Viewer = viewer; }
		public DocumentViewerBase Viewer { get; private set; }
		public IPage SelectedPage { get { var pages = Viewer.Document == null ? null : Viewer.Document.Pages; return pages == null || pages.Count == 0 ? null : pages[Math.Min(SelectedPageIndex, pages.Count - 1)]; } }
		public int SelectedPageIndex { get; set; }
	}
	public class ScrollController {
		public ScrollController(DocumentViewerBase viewer, DevExpress.XtraEditors.HScrollBar hScrollBar, DevExpress.XtraEditors.VScrollBar vScrollBar) { }
		protected virtual void ShowScrollInfo(float scrollValue) { }
	}
	class PopupTextForm : IPopupForm {
		object owner;
		public string Text { get; private set; }
		public void HidePopup() { owner = null; Text = null; }
		public bool IsPopupOwner(object o) { return owner != null && owner == o; }
		public void ShowText(string text) { Text = text; }
		public void ShowText(string text, Point location, MarginSide side, object o) { owner = o; Text = text; }
	}
	// A preview that pages through a document and zooms between fMinZoom and fMaxZoom.
	public class DocumentViewerBase : Control {
		protected float fMinZoom = 0.1f, fMaxZoom = 5f;
		float zoom = 1f;
		ViewManager viewManager;
		ScrollController scrollController;
		public DocumentViewerBase() { PopupForm = new PopupTextForm(); }
		public Document Document { get; set; }
		public IPopupForm PopupForm { get; private set; }
		public ViewManager ViewManager { get { return viewManager ?? (viewManager = CreateViewManager(new ViewControl())); } }
		public ScrollController ScrollController { get { return scrollController ?? (scrollController = CreateScrollController(new DevExpress.XtraEditors.HScrollBar(), new DevExpress.XtraEditors.VScrollBar())); } }
		public bool ShowPageMargins { get; set; }
		public int PageColumns { get; private set; }
		public int PageRows { get; private set; }
		public DevExpress.XtraPrinting.PrintingSystemCommand? LastViewCommand { get; private set; }
		public float Zoom {
			get { return zoom; }
			set { float v = Math.Max(fMinZoom, Math.Min(fMaxZoom, value)); if(v == zoom) return; zoom = v; OnZoomChanged(EventArgs.Empty); }
		}
		public event EventHandler ZoomChanged;
		protected virtual void OnZoomChanged(EventArgs e) { if(ZoomChanged != null) ZoomChanged(this, e); }
		protected virtual ViewManager CreateViewManager(ViewControl viewControl) { return new ViewManager(this, viewControl); }
		protected virtual ScrollController CreateScrollController(DevExpress.XtraEditors.HScrollBar h, DevExpress.XtraEditors.VScrollBar v) { return new ScrollController(this, h, v); }
		protected virtual bool TryGetCursor(IPage page, ref Cursor value) { return false; }
		protected virtual bool HandleKey(Keys key) { return false; }
		public bool ProcessKey(Keys key) { return HandleKey(key); }
		public Cursor GetPageCursor(IPage page) { Cursor c = Cursors.Default; return TryGetCursor(page, ref c) ? c : Cursors.Default; }
		public void SetPageView(int columns, int rows) { PageColumns = columns; PageRows = rows; }
		public void ExecCommand(DevExpress.XtraPrinting.PrintingSystemCommand command) { ExecCommand(command, new object[0]); }
		public void ExecCommand(DevExpress.XtraPrinting.PrintingSystemCommand command, object[] args) {
			int last = Document == null ? 0 : Math.Max(0, Document.Pages.Count - 1);
			switch(command) {
				case DevExpress.XtraPrinting.PrintingSystemCommand.Zoom: Zoom = Convert.ToSingle(args[0]); break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.ZoomIn: Zoom *= 1.25f; break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.ZoomOut: Zoom /= 1.25f; break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.FirstPage: ViewManager.SelectedPageIndex = 0; break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.LastPage: ViewManager.SelectedPageIndex = last; break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.NextPage: ViewManager.SelectedPageIndex = Math.Min(last, ViewManager.SelectedPageIndex + 1); break;
				case DevExpress.XtraPrinting.PrintingSystemCommand.PreviousPage: ViewManager.SelectedPageIndex = Math.Max(0, ViewManager.SelectedPageIndex - 1); break;
				// Any other command, such as the two auto-width page layouts, is only stored in
				// LastViewCommand in this stub and changes nothing on screen, whereas the
				// DevExpress viewer carries the command out.
				default: LastViewCommand = command; break;
			}
		}
	}
}
namespace DevExpress.XtraPrinting {
	public enum PrintingSystemCommand { SinglePageScreenAutoWidth, ContinuousTwoPageScreenAutoWidth, PreviousPage, NextPage, FirstPage, LastPage, ZoomIn, ZoomOut, Zoom }
}
namespace DevExpress.XtraPrinting.Preview { public class DocumentViewer : DevExpress.DocumentView.Controls.DocumentViewerBase { } }
namespace DevExpress.XtraPrinting.Internal {
	public static class DragCursors { public static Cursor HandCursor { get { return Cursors.Hand; } } public static Cursor HandDragCursor { get { return Cursors.SizeAll; } } }
}
namespace DevExpress.XtraPrinting.Localization {
	public enum PreviewStringId { TB_Page }
	/// <summary>
	/// Gives the fixed English word for TB_Page and the enum member's name for any other id,
	/// whereas the DevExpress localizer returns text for the current culture.
	/// </summary>
	public static class PreviewLocalizer { public static string GetString(PreviewStringId id) { return id == PreviewStringId.TB_Page ? "Page" : id.ToString(); } }
}
