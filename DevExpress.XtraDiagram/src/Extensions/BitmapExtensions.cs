/*
 * Runs a drawing callback on a GraphicsCache over a Graphics made from the image, and disposes
 * both even if the callback throws.
 */
namespace DevExpress.XtraDiagram.Extensions {
	using System;
	using System.Drawing;
	using DevExpress.Utils.Drawing;
	static class BitmapExtensions {
		public static void DrawUsingGraphics(this Image image, Action<GraphicsCache> draw) {
			using(Graphics graphics = Graphics.FromImage(image)) {
				using(GraphicsCache cache = new GraphicsCache(graphics))
					draw(cache);
			}
		}
	}
}
