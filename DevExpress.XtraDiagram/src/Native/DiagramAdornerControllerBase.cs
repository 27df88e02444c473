/*
 * Keeps a list of adorners of one kind for a DiagramControl and serves both as the controller
 * those adorners call back into and as a layer for updates and hit-testing. Adorners enter only
 * through Create, are drawn with topmost ones last, and are hit-tested newest first. They leave
 * either through the animation controller's destroy callback or, for those already marked
 * destroyed, when an animation finishes. Change notices invalidate the diagram except during an
 * animation. Once Destroy runs, the list and diagram are null, so no other member may be called.
 */
using System;
using System.Collections.Generic;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.ViewInfo;
using System.Linq;
using System.Drawing;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram.Extensions;
namespace DevExpress.XtraDiagram.Native {
	public abstract partial class DiagramAdornerControllerBase<TAdorner> : IAdornerController, ILayer where TAdorner : DiagramAdornerBase {
		protected DiagramControl Diagram { get; private set; }
		IList<TAdorner> adorners;
		protected abstract PointF GetDrawOffset();
		public DiagramAdornerControllerBase(DiagramControl diagram) {
			Diagram = diagram;
			adorners = new List<TAdorner>();
		}
		/// <summary>
		/// The factory receives this controller. The result is added without a duplicate check
		/// before it is returned.
		/// </summary>
		public T Create<T>(Func<IAdornerController, T> adornerFactory) where T : TAdorner {
			T adorner = adornerFactory(this);
			adorners.Add(adorner);
			return adorner;
		}
		DiagramControlViewInfo ViewInfo { get { return Diagram.DiagramViewInfo; } }
		protected void RemoveAdorner(TAdorner adorner) {
			adorners.Remove(adorner);
		}
		protected virtual void InvalidateDiagram() {
			Diagram.Invalidate();
		}
		public void Draw(GraphicsCache cache) {
			foreach(TAdorner adorner in GetSortedAdorners())
				DrawAdorner(cache, adorner);
		}
		IEnumerable<TAdorner> GetSortedAdorners() {
			// OrderBy on a bool is stable and puts false first, so topmost adorners paint over the
			// rest while creation order holds within each group.
			return adorners.OrderBy(adorner => adorner.IsTopmost);
		}
		void ILayer.Update(System.Windows.Point offset, System.Windows.Point location, System.Windows.Size viewport, double zoomFactor) {
			foreach(TAdorner adorner in adorners)
				adorner.UpdateScrollInfo();
		}
		IEnumerable<IInputElement> ILayer.FindInputElements(System.Windows.Point displayPoint) {
			PointF platformDisplayPoint = displayPoint.ToPlatformPointF();
			// Walks in reverse creation order and ignores IsTopmost, so the newest adorner's input
			// elements come first.
			return adorners.Reverse().SelectMany(x => x.GetInputElements(platformDisplayPoint));
		}
		protected virtual void OnDiagramAnimationFinished(object sender, EventArgs e) {
			// Snapshots the matches first, since RemoveAdorner changes the list that the query
			// reads.
			List<TAdorner> toRemove = adorners.Where(x => x.IsDestroyed).ToList();
			for(int i = toRemove.Count - 1; i >= 0; i--) {
				RemoveAdorner(toRemove[i]);
			}
		}
		public virtual void Destroy() {
			this.adorners.Clear();
			this.adorners = null;
			this.Diagram = null;
		}
		RectangleF IAdornerController.LogicalRectToDiagramAreaRect(RectangleF logicalRect) {
			return Diagram.DiagramViewInfo.LogicalRectToDisplayRect(logicalRect);
		}
		void IAdornerController.AdornerInitialized(DiagramAdornerBase adorner) { AdornerInitialized(adorner); }
		void IAdornerController.AdornerChanged(DiagramAdornerBase adorner) {
			// Skipped during an animation, and removal after an animation invalidates only when
			// none is running.
			if(Diagram.AnimationController.InAnimation) return;
			InvalidateDiagram();
		}
		void IAdornerController.AdornerDestroy(DiagramAdornerBase adorner) {
			// Removal waits for the animation controller to call back, so an adorner can animate
			// out before it leaves the list.
			Diagram.AnimationController.DestroyAdorner(adorner, () => {
				RemoveAdorner((TAdorner)adorner);
				if(!Diagram.AnimationController.InAnimation)
					InvalidateDiagram();
			});
		}
		float IAdornerController.ZoomFactor {
			get { return Diagram.OptionsView.ZoomFactor; }
		}
		protected virtual void AdornerInitialized(DiagramAdornerBase adorner) {
			Diagram.AnimationController.CreateAdorner(adorner);
		}
	}
}
