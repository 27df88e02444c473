/*
 * Tests three areas. The first is how DiagramControl routes drag events between its own tool
 * handling and the public events. The second is the DiagramEvents subscription wrappers. The third
 * is the document viewer's page layouts, zoom limits and key handling. The Diagram subclass
 * exposes the protected drag handlers. Handlers reads the private delegate field behind an event
 * by reflection, so the tests can count or invoke its handlers directly.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.DocumentView;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Native;
using Xunit;

public class ControlTests {
	class Diagram : DiagramControl {
		public void Enter(DragEventArgs e) { OnDragEnter(e); }
		public void Drop(DragEventArgs e) { OnDragDrop(e); }
		public void Leave() { OnDragLeave(EventArgs.Empty); }
	}
	/// <summary>
	/// Wraps the data in a DataObject at (0, 0), allowing every effect, with the effect starting at
	/// None.
	/// </summary>
	static DragEventArgs Drag(object data) { return new DragEventArgs(new DataObject(data), 0, 0, 0, DragDropEffects.All, DragDropEffects.None); }
	[Fact]
	public void DragEventsGoToTheDiagramFirstAndOtherwiseToThePublicEvents() {
		// Setting AllowDrop to false is ignored; it stays true.
		var d = new Diagram { AllowDrop = false };
		Assert.True(d.AllowDrop);
		int enter = 0, drop = 0, leave = 0;
		d.DragEnter += (s, e) => enter++;
		d.DragDrop += (s, e) => drop++;
		d.DragLeave += (s, e) => leave++;
		d.Enter(Drag("text"));
		var toolDrag = Drag(DiagramController.EllipseTool);
		// The diagram handles a dragged tool itself and sets Copy. A plain "text" drag goes to the
		// public DragEnter, which is why each public counter reaches only 1.
		d.Enter(toolDrag);
		Assert.Equal(DragDropEffects.Copy, toolDrag.Effect);
		d.Drop(Drag(DiagramController.EllipseTool));
		d.Drop(Drag("text"));
		d.Leave();
		Assert.Equal(new[] { 1, 1, 1 }, new[] { enter, drop, leave });
		// Dropping a tool makes it the active tool.
		Assert.Same(DiagramController.EllipseTool, d.OptionsBehavior.ActiveTool);
	}
	static Delegate Handlers(DiagramControl d, string name) {
		// Returns the private field named after the event; it is null once every handler has gone.
		return (Delegate)typeof(DiagramControl).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(d);
	}
	[Fact]
	public void EventSubscriptionsForwardTheArgsAndDetachExactlyTheirHandler() {
		var d = new DiagramControl();
		IDiagramEvents events = new DiagramEvents(d);
		IDiagramCustomLoadImageEventArgs seen = null;
		// Each subscription returns an IDisposable that detaches only its own handler.
		var first = events.SubscribeCustomLoadImage(e => { seen = e; e.ImageSource = "replaced"; });
		var second = events.SubscribeCustomLoadImage(e => { });
		Assert.Equal(2, Handlers(d, "CustomLoadImage").GetInvocationList().Length);
		var args = new DiagramCustomLoadImageEventArgs(null, null, "original", null);
		((EventHandler<DiagramCustomLoadImageEventArgs>)Handlers(d, "CustomLoadImage"))(d, args);
		Assert.Same(args, seen);
		// The handler receives the very args object, and its change to ImageSource is visible to
		// the caller.
		Assert.Equal("replaced", args.ImageSource);
		first.Dispose();
		Assert.Single(Handlers(d, "CustomLoadImage").GetInvocationList());
		second.Dispose();
		Assert.Null(Handlers(d, "CustomLoadImage"));
		IDiagramItemsChangedEventArgs changed = null;
		using(events.SubscribeItemsChanged(e => changed = e)) {
			var shape = new DiagramShape();
			d.Items.Add(shape);
			Assert.Same(shape, changed.Item);
			Assert.Equal(ItemsChangedAction.Added, changed.Action);
		}
		Assert.Null(Handlers(d, "ItemsChanged"));
		bool cancelled = false;
		using(events.SubscribeShowingEditor(e => { e.Cancel = true; cancelled = true; })) {
			var showing = new DiagramShowingEditorEventArgs(new DiagramShape());
			((EventHandler<DiagramShowingEditorEventArgs>)Handlers(d, "ShowingEditor"))(d, showing);
			// A Cancel set in the handler is seen on the args the caller holds.
			Assert.True(cancelled && showing.Cancel);
		}
	}
	[Fact]
	public void DocumentViewerPageViewsAndZoomBounds() {
		var viewer = new DiagramDocumentViewer { Document = new Document(7) };
		viewer.SetOnePageView();
		// With seven pages, one-page view gives 1 column and 7 rows.
		Assert.Equal(new[] { 1, 7 }, new[] { viewer.FixedColumns, viewer.FixedRows });
		viewer.SetTwoPageView();
		// Two-page view gives 2 columns and ceil(7 / 2) = 4 rows.
		Assert.Equal(new[] { 2, 4 }, new[] { viewer.FixedColumns, viewer.FixedRows });
		viewer.SetFixedPageView(3, 2);
		Assert.Equal(new[] { 3, 2, 3, 2 }, new[] { viewer.FixedColumns, viewer.FixedRows, viewer.PageColumns, viewer.PageRows });
		viewer.ShowPageMargins = true;
		viewer.Zoom = 100;
		Assert.Equal(10f, viewer.Zoom);
		Assert.False(viewer.ShowPageMargins);
		viewer.Zoom = 0.001f;
		Assert.Equal(0.05f, viewer.Zoom);
		// The Divide key is handled and resets zoom to 1.
		Assert.True(viewer.ProcessKey(Keys.Divide));
		Assert.Equal(1f, viewer.Zoom);
		// The Next key is handled and selects the page at index 1. A plain letter key is not
		// handled.
		Assert.True(viewer.ProcessKey(Keys.Next));
		Assert.Equal(1, viewer.ViewManager.SelectedPage.Index);
		Assert.IsType<DevExpress.XtraDiagram.Internal.DiagramViewManager>(viewer.ViewManager);
		Assert.False(viewer.ProcessKey(Keys.A));
		Assert.Equal(DevExpress.XtraPrinting.Internal.DragCursors.HandCursor, viewer.GetPageCursor(null));
	}
}
