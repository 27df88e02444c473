/*
 * Draws a size snap line, which is a line with an arrowhead at each end, followed by its delimiter
 * marks. The base class keeps the snap line and orientation, and the horizontal and vertical
 * subclasses only choose the orientation. During the fade animation the line is rebuilt from the
 * animation's length and its color fades. The delimiters use the same faded color.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core.Native;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Paint;
using DevExpress.XtraDiagram.Base;

namespace DevExpress.XtraDiagram.Adorners {
	public abstract class DiagramSizeSnapLineAdornerBase : DiagramAreaAdornerBase {
		SizeSnapLine snapLine;
		readonly Orientation orientation;
		public DiagramSizeSnapLineAdornerBase(Orientation orientation, SizeSnapLine snapLine, IAdornerController controller)
			: base(controller) {
			this.snapLine = snapLine;
			this.orientation = orientation;
		}
		public SizeSnapLine SnapLine { get { return snapLine; } }
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			var drawArgs = new DiagramSizeSnapLineAdornerObjectInfoArgs(orientation);
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			using(var pen = CreateSnapLinePen(drawArgs)) {
				DrawLine(drawArgs, pen, GetSnapLinePoints(orientation, drawArgs));
			}
			// Delimiters are drawn after the arrow line with a plain cached pen of the same color,
			// so they carry no arrowheads.
			Array.ForEach(drawArgs.Delimiters, delimiter => drawArgs.Graphics.DrawLine(drawArgs.Cache.GetPen(GetSnapLineColor(drawArgs)), delimiter.Start, delimiter.End));
		}
		static void DrawLine(DiagramSizeSnapLineAdornerObjectInfoArgs e, Pen pen, PointFPair pair) {
			e.Graphics.DrawLine(pen, pair.Start, pair.Second);
		}
		static PointFPair GetSnapLinePoints(Orientation orientation, DiagramSizeSnapLineAdornerObjectInfoArgs drawArgs) {
			// While fading, the snap line is rebuilt with the animation's LengthValue through
			// SetHorz or SetVert, depending on orientation; otherwise it is drawn as stored.
			if(drawArgs.InFadeAnimation) {
				return orientation == Orientation.Horizontal ? drawArgs.SnapLine.SetHorz(drawArgs.FadeAnimation.LengthValue) : drawArgs.SnapLine.SetVert(drawArgs.FadeAnimation.LengthValue);
			}
			return drawArgs.SnapLine;
		}
		/// <summary>
		/// Returns a pen that the caller disposes; AdjustableArrowCap(3, 4) gives arrowheads 3
		/// units wide and 4 high, scaled by the pen width.
		/// </summary>
		static Pen CreateSnapLinePen(DiagramSizeSnapLineAdornerObjectInfoArgs e) {
			var pen = new Pen(GetSnapLineColor(e));
			// Both ends take a copy of one arrow cap, so both arrowheads have the same shape. The
			// pen keeps its own copies, so the cap itself is disposed here.
			using(var lineCap = new System.Drawing.Drawing2D.AdjustableArrowCap(3, 4)) {
				pen.CustomStartCap = lineCap;
				pen.CustomEndCap = lineCap;
			}
			return pen;
		}
		static Color GetSnapLineColor(DiagramSizeSnapLineAdornerObjectInfoArgs drawArgs) {
			if(drawArgs.InFadeAnimation)
				return drawArgs.FadeAnimation.GetColor(drawArgs.SnapLineColor);
			return drawArgs.SnapLineColor;
		}
	}
	public class DiagramHSizeSnapLineAdorner : DiagramSizeSnapLineAdornerBase {
		public DiagramHSizeSnapLineAdorner(SizeSnapLine snapLine, IAdornerController controller)
			: base(Orientation.Horizontal, snapLine, controller) {
		}
	}
	public class DiagramVSizeSnapLineAdorner : DiagramSizeSnapLineAdornerBase {
		public DiagramVSizeSnapLineAdorner(SizeSnapLine snapLine, IAdornerController controller)
			: base(Orientation.Vertical, snapLine, controller) {
		}
	}
}
