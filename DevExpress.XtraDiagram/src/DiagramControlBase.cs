/*
 * Routes the four Windows Forms drag-and-drop notifications first to handlers that derived classes
 * must supply. When a handler returns false, the notification goes to an overridable fallback that
 * by default runs the standard control behavior. Dropping stays enabled whatever callers assign.
 */
using System;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Diagram.Core.Routing;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Design;
using System.ComponentModel;
using DevExpress.Utils.Gesture;
using DevExpress.XtraEditors;
namespace DevExpress.XtraDiagram {
	public abstract class DiagramControlBase : BaseControl {
		[DefaultValue(true)]
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public override bool AllowDrop {
			// Always true, so the control stays a drop target; the setter discards any assigned
			// value.
			get { return true; }
			set { }
		}
		/// <summary>
		/// Sealed so derived classes keep this order: the internal handler runs first, and only a
		/// false result passes the event to the fallback.
		/// </summary>
		protected sealed override void OnDragEnter(DragEventArgs drgevent) { if(!OnDragEnterInternal(drgevent)) OnDragEnterProtected(drgevent); }
		protected sealed override void OnDragOver(DragEventArgs drgevent) { if(!OnDragOverInternal(drgevent)) OnDragOverProtected(drgevent); }
		protected sealed override void OnDragLeave(EventArgs e) { if(!OnDragLeaveInternal(e)) OnDragLeaveProtected(e); }
		protected sealed override void OnDragDrop(DragEventArgs drgevent) { if(!OnDragDropInternal(drgevent)) OnDragDropProtected(drgevent); }
		internal abstract bool OnDragEnterInternal(DragEventArgs drgevent);
		internal abstract bool OnDragOverInternal(DragEventArgs drgevent);
		internal abstract bool OnDragLeaveInternal(EventArgs e);
		internal abstract bool OnDragDropInternal(DragEventArgs drgevent);
		/// <summary>
		/// By default the fallbacks call the base handlers, which raise the public drag events; an
		/// override that skips them withholds those events from subscribers.
		/// </summary>
		internal virtual void OnDragEnterProtected(DragEventArgs drgevent) { base.OnDragEnter(drgevent); }
		internal virtual void OnDragOverProtected(DragEventArgs drgevent) { base.OnDragOver(drgevent); }
		internal virtual void OnDragLeaveProtected(EventArgs e) { base.OnDragLeave(e); }
		internal virtual void OnDragDropProtected(DragEventArgs drgevent) { base.OnDragDrop(drgevent); }
	}
}
