/*
 * Three adorner controllers tie the shared base to background, ruler and diagram-area adorners,
 * and they differ mainly in draw offset. The area controller also owns a selection tracker. Each
 * adorner it initializes gets tracked, each tracker change animates the new adorner from the
 * previous one's bounds, and the tracker is reset once the diagram holds no selection.
 */
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.Extensions;
using System.Drawing;
namespace DevExpress.XtraDiagram.Native {
	public class DiagramBackgroundAdornerController : DiagramAdornerControllerBase<DiagramBackgroundAdornerBase> {
		public DiagramBackgroundAdornerController(DiagramControl diagram)
			: base(diagram) {
		}
		protected override PointF GetDrawOffset() { return Diagram.DiagramViewInfo.DiagramAreaOffset.Invert(); }
	}
	public class DiagramRulersAdornerController : DiagramAdornerControllerBase<DiagramRulerAdornerBase> {
		public DiagramRulersAdornerController(DiagramControl diagram)
			: base(diagram) {
		}
		/// <summary>
		/// Rulers use a zero offset, so they draw in control coordinates rather than shifted by the
		/// diagram area.
		/// </summary>
		protected override PointF GetDrawOffset() { return new PointF(0, 0); }
	}
	public class DiagramAdornerController : DiagramAdornerControllerBase<DiagramAreaAdornerBase> {
		DiagramSelectionTracker selectionTracker;
		public DiagramAdornerController(DiagramControl diagram) : base(diagram) {
			this.selectionTracker = new DiagramSelectionTracker(diagram);
			this.selectionTracker.Changed += new DiagramAdornerControllerAdornerChangedEventHandler(OnSelectionChanged);
			// Of these three controllers, only this one hooks the base cleanup that removes
			// destroyed adorners when an animation ends.
			this.Diagram.AnimationFinished += OnDiagramAnimationFinished;
			Diagram.SelectionChanged += OnDiagramSelectionChanged;
		}
		protected override PointF GetDrawOffset() { return Diagram.DiagramViewInfo.DiagramAreaOffset.Invert(); }
		protected void OnSelectionChanged(object sender, DiagramAdornerControllerAdornerChangedEventArgs e) {
			// Animates Next from Prev's display bounds to its own, with no completion work to run.
			this.Diagram.AnimationController.UpdateAdornerBounds(e.Next, () => { }, e.Prev.DisplayBounds, e.Next.DisplayBounds);
		}
		protected virtual void OnDiagramSelectionChanged(object sender, DiagramSelectionChangedEventArgs e) {
			// Resets only when nothing is left selected, so the tracker's state survives a change
			// from one selection to another.
			if(!Diagram.ContainsSelection())
				SelectionTracker.Reset();
		}
		protected internal DiagramSelectionTracker SelectionTracker { get { return selectionTracker; } }
		protected override void AdornerInitialized(DiagramAdornerBase adorner) {
			// Tracking happens before the base registers the adorner with the animation
			// controller.
			SelectionTracker.Track(adorner);
			base.AdornerInitialized(adorner);
		}
	}
	/// <summary>
	/// Holds the adorner being replaced and the one replacing it for a selection-tracker change.
	/// </summary>
	public class DiagramAdornerControllerAdornerChangedEventArgs {
		private readonly DiagramAdornerBase prev;
		private readonly DiagramAdornerBase next;
		public DiagramAdornerControllerAdornerChangedEventArgs(DiagramAdornerBase prev, DiagramAdornerBase next) {
			this.prev = prev;
			this.next = next;
		}
		public DiagramAdornerBase Prev { get { return prev; } }
		public DiagramAdornerBase Next { get { return next; } }
	}
}
