/*
 * IsWhite compares ARGB values, so any color equal in value to White matches. IsDefault accepts
 * Empty or an ARGB of zero. A brush converts to its color only when it is a SolidColorBrushInfo;
 * any other brush gives Transparent.
 */
using System.Drawing;
using DevExpress.XtraDiagram;
namespace DevExpress.XtraDiagram.Extensions {
	using DevExpress.Diagram.Core;
	using DevExpress.Internal;
	static class ColorExtensions {
		public static bool IsWhite(this Color color) {
			return color.ToArgb() == Color.White.ToArgb();
		}
		public static bool IsDefault(this Color color) {
			return color == Color.Empty || color.ToArgb() == 0;
		}
		public static Color BrushToColor(this BrushInfo brush) {
			return MayBe.Return(brush as SolidColorBrushInfo, x => x.Color, () => Color.Transparent);
		}
		public static BrushInfo ColorToBrush(this Color color) {
			return new SolidColorBrushInfo(color);
		}
	}
}
