/*
 * Draws a diagram ruler along one side of the view: ticks and numeric labels clipped to the
 * ruler's content area, then a border line. DiagramRulerAdorner fixes its orientation at
 * construction, and Draw fetches the ruler appearance for that orientation. RulerRenderHelper
 * receives the measure unit, ruler size, offset and zoom, along with two callbacks. One callback
 * takes a tick position and weight, the other a label position and value. The methods below turn
 * those positions, which are relative to the content area, into pixel lines and text rectangles.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Utils;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Base;

namespace DevExpress.XtraDiagram.Adorners {
	public abstract class DiagramRulerAdornerBase : DiagramAdornerBase {
		public DiagramRulerAdornerBase(IAdornerController controller)
			: base(controller) { }
	}
	public class DiagramRulerAdorner : DiagramRulerAdornerBase {
		protected readonly Orientation orientation;
		public DiagramRulerAdorner(Orientation orientation, IAdornerController controller) : base(controller) {
			this.orientation = orientation;
		}
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo viewInfo) {
			DiagramAppearanceObject appearance = viewInfo.GetRulerPaintAppearance(orientation);
			DrawRuler(cache, orientation, viewInfo, appearance);
			DrawBorder(cache, viewInfo, appearance);
		}
		void DrawRuler(DevExpress.Utils.Drawing.GraphicsCache cache, Orientation orientation, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			Rectangle rulerContentBounds = viewInfo.CalcRulerContentBounds(orientation);
			// Ticks and labels are all clipped to the ruler's content bounds, so labels cut at the
			// edges are not drawn outside the ruler.
			cache.DrawClippedContent( rulerContentBounds, () => {
				RulerRenderHelper.DrawRuler(viewInfo.MeasureUnit, orientation.ToCoreOrientation(), rulerContentBounds.Size.ToCoreSize(), orientation.GetPoint(viewInfo.RulersOffset), viewInfo.ZoomFactor,
					(position, weight) => {
					DrawTick(cache, position, weight, viewInfo, appearance);
				}, (position, weight) => {
					DrawTickMark(cache, orientation, position, weight, viewInfo, appearance);
				});
			});
		}
		void DrawBorder(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			PointPair borderLineDrawArgs = GetBorderLineDrawArgs(viewInfo);
			cache.Graphics.DrawLine(cache.GetPen(appearance.ForeColor), borderLineDrawArgs.Start, borderLineDrawArgs.End);
		}
		void DrawTick(DevExpress.Utils.Drawing.GraphicsCache cache, double position, double weight, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			// Ticks with a weight below 0.45 are not drawn; the rest get a length proportional to
			// their weight.
			if(IsTinyTick(weight)) 
				return;
			PointPair tickDrawArgs = GetTickDrawArgs(position, weight, viewInfo);
			cache.Graphics.DrawLine(cache.GetPen(appearance.ForeColor), tickDrawArgs.Start, tickDrawArgs.End);
		}
		void DrawTickMark(DevExpress.Utils.Drawing.GraphicsCache cache, Orientation orientation, double position, double value, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			string labelText = GetLabelText(value);
			// Horizontal labels are drawn normally; vertical labels are rotated by 270 degrees
			// into bounds whose width and height are swapped.
			if(orientation == Orientation.Horizontal) {
				appearance.DrawString(cache, labelText, GetTickMarkBounds(cache, position, labelText, viewInfo, appearance), StringFormat.GenericTypographic);
			} else {
				appearance.DrawVString(cache, labelText, appearance.Font, cache.GetSolidBrush(appearance.ForeColor), GetTickMarkBounds(cache, position, labelText, viewInfo, appearance), StringFormat.GenericTypographic, 270);
			}
		}
		/// <summary>
		/// The border runs along the ruler from the client area's start plus RulerMargin to the far
		/// end of the content bounds. Its cross coordinate is computed exactly as in
		/// GetTickDrawArgs, so every tick ends on this line.
		/// </summary>
		PointPair GetBorderLineDrawArgs(DiagramControlViewInfo viewInfo) {
			Rectangle contentBounds = viewInfo.CalcRulerContentBounds(orientation);
			int y = orientation.Rotate().GetSide(contentBounds, Alignment.Right) - 1;
			return new PointPair(
				orientation.MakePoint(orientation.GetLocation(viewInfo.ClientRect) + viewInfo.RulerMargin, y), orientation.MakePoint(orientation.GetSide(contentBounds, Alignment.Right), y));
		}
		PointPair GetTickDrawArgs(double position, double weight, DiagramControlViewInfo viewInfo) {
			Rectangle contentBounds = viewInfo.CalcRulerContentBounds(orientation);
			// Tick x is the content start plus the rounded position; for example, content starting
			// at 20 with position 37.6 gives x 58. The tick runs back from the border coordinate
			// by GetTickSize.
			int x = orientation.GetLocation(contentBounds) + (int)Math.Round(position);
			int y = orientation.Rotate().GetSide(contentBounds, Alignment.Right) - 1;
			return new PointPair(orientation.MakePoint(x, y - GetTickSize(weight, viewInfo)), orientation.MakePoint(x, y));
		}
		Rectangle GetTickMarkBounds(DevExpress.Utils.Drawing.GraphicsCache cache, double position, string text, DiagramControlViewInfo viewInfo, DiagramAppearanceObject appearance) {
			Rectangle contentBounds = viewInfo.CalcRulerContentBounds(orientation);
			Point labelOffset = viewInfo.GetRulerLabelOffset(orientation);
			Size textSize = appearance.CalcTextSizeInt(cache, text, 0);
			if(orientation == Orientation.Horizontal) {
				Rectangle bounds = contentBounds;
				// Centers the label on the tick, rounding half up by adding 0.5 before truncation.
				// With content X 20, position 100.4, label offset 0 and text width 14, x = 20 +
				// 100 + 0 − 7 − 2 = 111.
				int x = bounds.X + (int)(position + 0.5) + labelOffset.X - (textSize.Width / 2) - 1 - 1;
				int y = bounds.Y + labelOffset.Y;
				return new Rectangle(x, y, textSize.Width + 1, textSize.Height + 1);
			} else {
				int x = contentBounds.X + labelOffset.X;
				// The vertical position is truncated, then shifted up by half the text height and
				// by the label's character count.
				int y = contentBounds.Y + (int)position + labelOffset.Y - (textSize.Height / 2) - text.Length;
				return new Rectangle(x, y, textSize.Height + 1, textSize.Width + 3);
			}
		}
		string GetLabelText(double value) {
			// Formats up to two decimals in the current culture and drops trailing zeros: 3 gives
			// "3", 2.5 gives "2.5" and 1.234 gives "1.23".
			return string.Format( CultureInfo.CurrentCulture, "{0:0.##}", value);
		}
		bool IsTinyTick(double weight) {
			return weight < 0.45;
		}
		int GetTickSize(double weight, DiagramControlViewInfo viewInfo) {
			// Gives a length in whole pixels, truncated: RulerTickSize 10 and weight 0.55 give 5.
			return (int)(viewInfo.RulerTickSize * weight);
		}
	}
}
