/*
 * Draws a bounds snap line as a dashed straight line between the start and end points from its
 * draw arguments, in the snap line color and thickness. The horizontal and vertical subclasses
 * choose only the orientation used to build those arguments.
 */
using System.Windows.Forms;
using System.Drawing;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Paint;
using DevExpress.XtraDiagram.Utils;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core;

namespace DevExpress.XtraDiagram.Adorners {
	public abstract class DiagramSnapLineAdornerBase : DiagramAreaAdornerBase {
		readonly Orientation orientation;
		public DiagramSnapLineAdornerBase(Orientation orientation, IAdornerController controller)
			: base(controller) {
			this.orientation = orientation;
		}
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			var drawArgs = new DiagramBoundsSnapLineAdornerObjectInfoArgs(orientation);
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			// Dashes are 5 units long with 2-unit gaps, both scaled by the pen thickness; the pen
			// is disposed after the single line is drawn.
			using(var pen = new Pen(drawArgs.SnapLineColor, drawArgs.SnapLineThickness)) {
				pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
				pen.DashPattern = new float[] { 5, 2 };
				drawArgs.Graphics.DrawLine(pen, drawArgs.SnapLineStartPos, drawArgs.SnapLineEndPos);
			}
		}
	}
	public class DiagramHBoundsSnapLineAdorner : DiagramSnapLineAdornerBase {
		public DiagramHBoundsSnapLineAdorner(BoundsSnapLine snapLine, IAdornerController controller)
			: base(Orientation.Horizontal, controller) {
		}
	}
	public class DiagramVBoundsSnapLineAdorner : DiagramSnapLineAdornerBase {
		public DiagramVBoundsSnapLineAdorner(BoundsSnapLine snapLine, IAdornerController controller)
			: base(Orientation.Vertical, controller) {
		}
	}
}
