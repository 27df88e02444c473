/*
 * Draws the rectangle that previews a selection area, filled and framed with colors from the
 * default appearances. While the adorner's animation is running, both colors pass through its
 * fade-out animation. The overrides mark the adorner as a preview that affects selection.
 */
using System.Windows.Forms;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraDiagram.ViewInfo;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Paint;

namespace DevExpress.XtraDiagram.Adorners {
	public class DiagramSelectionPreviewAdorner : DiagramAreaAdornerBase {
		public DiagramSelectionPreviewAdorner(IAdornerController controller)
			: base(controller) {
		}
		public override void Draw(DevExpress.Utils.Drawing.GraphicsCache cache, DiagramControlViewInfo ViewInfo) {
			var drawArgs = new DiagramSelectionPreviewAdornerObjectInfoArgs();
			drawArgs.Cache = cache;
			drawArgs.Initialize(ViewInfo, ViewInfo.DefaultAppearances, this);
			drawArgs.Graphics.FillRectangle(drawArgs.Cache.GetSolidBrush(GetBackgroundColor(drawArgs)), drawArgs.DisplayBounds);
			drawArgs.Graphics.DrawRectangle(drawArgs.Cache.GetPen(GetBorderColor(drawArgs)), drawArgs.DisplayBounds.X, drawArgs.DisplayBounds.Y, drawArgs.DisplayBounds.Width, drawArgs.DisplayBounds.Height);
		}
		static Color GetBorderColor(DiagramSelectionPreviewAdornerObjectInfoArgs drawArgs) {
			// The border follows the same rule as the background: it is faded while the animation
			// runs and otherwise used as is.
			if(drawArgs.InAnimation)
				return drawArgs.FadeOutAnimation.GetColor(drawArgs.BorderColor);
			else
				return drawArgs.BorderColor;
		}
		static Color GetBackgroundColor(DiagramSelectionPreviewAdornerObjectInfoArgs drawArgs) {
			if(drawArgs.InAnimation)
				return drawArgs.FadeOutAnimation.GetColor(drawArgs.BackColor);
			else
				return drawArgs.BackColor;
		}
		#region AdornerBase overrides
		public override bool AffectsSelection {
			get {
				return true;
			}
		}
		public override bool IsPreviewAdorner {
			get {
				return true;
			}
		}
		#endregion
	}
}
