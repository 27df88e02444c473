/*
 * Builds the themes gallery, with one item per registered theme, and paints each item's preview
 * itself. A preview is a big square showing Aa in the theme's first variant style and three
 * smaller squares cascading down and to the right in the other three variants. An elbow arrow in
 * the first connector style runs from the big square to the lowest small square. The two drawing
 * rectangles are shared fields whose locations the square painters move on each call, and the
 * arrow reads them afterwards, so squares must be drawn before the arrow. Sizes are DPI-scaled
 * once in the constructor.
 */
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Themes;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraBars.Commands.Internal;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraBars.Ribbon.ViewInfo;
using DevExpress.XtraBars.Utils;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Utils;
using System;
using System.Drawing;
using System.Linq;
using Drawing2D = System.Drawing.Drawing2D;

namespace DevExpress.XtraDiagram.Bars {
	public class DiagramCommandThemesBarGalleryItem : DiagramCommandGalleryBarItem<DiagramTheme> {
		/// <summary>
		/// -1 means not yet computed; the centering offsets are set from the first item's bounds
		/// and then reused for every later item.
		/// </summary>
		private int xOffset = -1;
		private int yOffset = -1;
		private readonly DiagramItem shape;
		private readonly DiagramItem connector;
		private readonly Size bigSquareSize;
		private Rectangle bigSquareDrawingRectangle;
		private readonly Size smallSquareSize;
		private Rectangle smallSquareDrawingRectangle;
		private readonly StringFormat drawingTextFormat;
		private readonly string drawingText;
		private readonly int wSmallSquareOffset;
		private readonly int hSmallSquareOffset;
		private readonly int wBigSquareOffset;
		private readonly int hBigSquareOffset;
		private readonly int minSquaresDrawingWidth;
		private readonly int minSquaresDrawingHeight;
		protected override DiagramCommandId CommandId { get { return DiagramCommandId.Themes; } }
		public DiagramCommandThemesBarGalleryItem() {
			// At a DPI scale of 1 the squares are 34 and 16 pixels wide, which the worked numbers
			// below use.
			bigSquareSize = new SizeF(34f, 34f).Scale(DrawingHelper.DpiScaleFactor).RoundToSize();
			smallSquareSize = new SizeF(16f, 16f).Scale(DrawingHelper.DpiScaleFactor).RoundToSize();
			bigSquareDrawingRectangle = new Rectangle(new Point(0, 0), bigSquareSize);
			smallSquareDrawingRectangle = new Rectangle(new Point(0, 0), smallSquareSize);
			drawingTextFormat = new StringFormat();
			drawingTextFormat.Alignment = StringAlignment.Near;
			drawingTextFormat.LineAlignment = StringAlignment.Far;
			wSmallSquareOffset = smallSquareSize.Width / 3;
			hSmallSquareOffset = smallSquareSize.Height / 3;
			wBigSquareOffset = bigSquareSize.Width / 4;
			hBigSquareOffset = bigSquareSize.Height / 8;
			drawingText = "Aa";
			// With those sizes the small-square steps are 5 and 5 and the big-square offsets 8 and
			// 4, so the width is max(34 - 8 + 10 + 16, 34) = 52 and the height is max(4 + 10 + 16,
			// 34) = 34.
			minSquaresDrawingWidth = Math.Max(bigSquareSize.Width - wBigSquareOffset + 2 * wSmallSquareOffset + smallSquareSize.Width, bigSquareSize.Width);
			minSquaresDrawingHeight = Math.Max(hBigSquareOffset + 2 * hSmallSquareOffset + smallSquareSize.Height, bigSquareSize.Height);
			shape = new DiagramShape(BasicShapes.Rectangle, 0, 0, 32, 32, "Aa");
			connector = new DiagramConnector(ConnectorType.Curved);
		}
		protected override void Dispose(bool disposing) {
			// Releases the owned text format, shape and connector before calling the base,
			// whatever the disposing flag.
			drawingTextFormat.Dispose();
			shape.Dispose();
			connector.Dispose();
			base.Dispose(disposing);
		}
		protected override bool DropDownGalleryShowGroupCaption { get { return false; } }
		protected override void InitGalleries() {
			base.InitGalleries();
			// Each registered theme becomes one gallery item, keyed by the theme's Name.
			GalleryItemHelper.InitFromCollection<DiagramTheme>(AddItemInGroup, ThemeRegistrator.Themes, (item) => { return item.Name; });
		}
		internal override int DefaultColumnCount {
			get { return 8; }
		}
		internal override int ItemsCount {
			get { return ThemeRegistrator.Themes.Count(); }
		}
		protected override void OnGalleryCustomDrawItemImage(GalleryItemCustomDrawEventArgs e) {
			base.OnGalleryCustomDrawItemImage(e);
			var galleryItem = e.Item as DiagramGalleryItem<DiagramTheme>;
			if(galleryItem == null)
				return;
			var viewInfo = e.ItemInfo as GalleryItemViewInfo;
			// Draws into the image bounds from the item's view info, then marks the event handled
			// so the default image is not painted.
			DrawThemeItem(galleryItem, e.Cache.Graphics, viewInfo.ImageBounds);
			e.Handled = true;
		}
		void DrawThemeItem(DiagramGalleryItem<DiagramTheme> item, Graphics graphics, Rectangle bounds) {
			DiagramTheme currentTheme = item.ItemValue;
			// Themes without exactly four variant styles get no preview, because the painters
			// index styles 0 to 3; the caller still marks the event handled.
			if (currentTheme.VariantShapeStyles.Count != 4) return;
			var drawingRectangle = CalculateDrawingRectangle(bounds);
			
			DrawSquares(currentTheme, drawingRectangle, graphics);
			DrawArrow(currentTheme, drawingRectangle, graphics);
		}
		protected virtual Rectangle CalculateDrawingRectangle(Rectangle bounds) {
			if(xOffset == -1) {
				// Centers the 52 by 34 area: a 72 by 50 image gives offsets 10 and 8, while bounds
				// no larger than the minimum give 0.
				xOffset = bounds.Width > minSquaresDrawingWidth ? (bounds.Width - minSquaresDrawingWidth) / 2 : 0;
				yOffset = bounds.Height > minSquaresDrawingHeight ? (bounds.Height - minSquaresDrawingHeight) / 2 : 0;
			}
			// The height runs to the bottom of bounds, so with bounds Y 0, height 50 and offset 8
			// the rectangle spans from 8 to 50.
			return new Rectangle(bounds.X + xOffset, bounds.Y + yOffset, minSquaresDrawingWidth, bounds.Height - yOffset);
		}
		private void DrawArrow(DiagramTheme currentTheme, Rectangle drawingRectangle, Graphics graphics) {
			Drawing2D.GraphicsPath path = new Drawing2D.GraphicsPath();
			// The arrow starts at the bottom center of the big square and drops halfway to the
			// drawing rectangle's bottom. It then runs across to the center of the third small
			// square and rises to that square's bottom edge. With the big square at (0, 8): start
			// (17, 42), turn at y 46, across to x 44, end at y 38.
			int xBegin = bigSquareDrawingRectangle.X + bigSquareDrawingRectangle.Width / 2;
			int yBegin = bigSquareDrawingRectangle.Bottom;
			int yCenter = bigSquareDrawingRectangle.Bottom + (drawingRectangle.Bottom - bigSquareDrawingRectangle.Bottom) / 2;
			path.AddLine(xBegin, yBegin, xBegin, yCenter);
			int xCenter = smallSquareDrawingRectangle.X + smallSquareDrawingRectangle.Width / 2;
			path.AddLine(xBegin, yCenter, xCenter, yCenter);
			int yEnd = smallSquareDrawingRectangle.Bottom;
			path.AddLine(xCenter, yCenter, xCenter, yEnd);
			var arrowPen = DrawingHelper.GetDrawingPen(currentTheme.ConnectorStyles[0], (brush) => { return brush.Foreground; });
			// The arrowhead sits at the path's end, at the small square.
			arrowPen.EndCap = Drawing2D.LineCap.ArrowAnchor;
			graphics.DrawPath(arrowPen, path);
			arrowPen.Dispose();
			path.Dispose();
		}
		void DrawSquares(DiagramTheme currentTheme, Rectangle drawingRectangle, Graphics graphics) {
			// The big square is drawn first because it moves bigSquareDrawingRectangle, which both
			// the small squares and the arrow position themselves from.
			DrawBigSquare(currentTheme.VariantShapeStyles[0], currentTheme.FontSettings, drawingRectangle.Location, graphics);
			DrawSmallSquares(currentTheme, graphics);
		}
		private void DrawSmallSquares(DiagramTheme currentTheme, Graphics graphics) {
			// At scale 1 each small square steps 5 right and 5 down from the previous one: with
			// the big square at (0, 8) they land at (26, 12), (31, 17) and (36, 22).
			Point firstSmallSquarePoint = new Point(bigSquareDrawingRectangle.Right - wBigSquareOffset, bigSquareDrawingRectangle.Top + hBigSquareOffset);
			Point secondSmallSquarePoint = new Point(firstSmallSquarePoint.X + wSmallSquareOffset, firstSmallSquarePoint.Y + hSmallSquareOffset);
			Point thirdSmallSquarePoint = new Point(secondSmallSquarePoint.X + wSmallSquareOffset, secondSmallSquarePoint.Y + hSmallSquareOffset);
			
			// Only the third, lowest square's position is stored, because the arrow ends at it.
			smallSquareDrawingRectangle.Location = thirdSmallSquarePoint;
			// Squares are painted back to front, so the one nearest the big square, in variant 2,
			// ends on top, with variant 1 in the middle and variant 3 underneath.
			DrawSmallSquare(currentTheme.VariantShapeStyles[3], thirdSmallSquarePoint, graphics);
			DrawSmallSquare(currentTheme.VariantShapeStyles[1], secondSmallSquarePoint, graphics);
			DrawSmallSquare(currentTheme.VariantShapeStyles[2], firstSmallSquarePoint, graphics);
		}
		private void DrawSmallSquare(DiagramItemStyle diagramItemStyle, Point beginLocation, Graphics graphics) {
			// The border uses the style's stroke color and the fill its background; both objects
			// are disposed after the rectangle is drawn.
			Pen styleBorderPen = DrawingHelper.GetDrawingPen(diagramItemStyle, (brush) => { return brush.Stroke; });
			SolidBrush bgBrush = new SolidBrush(diagramItemStyle.Brush.Background);
			Rectangle drawingRectangle = new Rectangle(beginLocation, smallSquareSize);
			DrawingHelper.DrawRectangle(graphics, drawingRectangle, styleBorderPen, bgBrush);
			styleBorderPen.Dispose();
			bgBrush.Dispose();
		}
		private void DrawBigSquare(DiagramItemStyle diagramItemStyle, DiagramFontSettings fontSettings, Point initPosition, Graphics graphics) {
			Pen styleBorderPen = DrawingHelper.GetDrawingPen(diagramItemStyle, (brush) => { return brush.Stroke; });
			SolidBrush bgBrush = new SolidBrush(diagramItemStyle.Brush.Background);
			SolidBrush fgBrush = new SolidBrush(diagramItemStyle.Brush.Foreground);
			Font font = DrawingHelper.GetTextFont(fontSettings);
			bigSquareDrawingRectangle.Location = initPosition;
			DrawingHelper.DrawRectangle(graphics, bigSquareDrawingRectangle, styleBorderPen, bgBrush);
			// The format's near horizontal and far vertical alignment puts Aa at the bottom left
			// of the big square, drawn in the theme's font and the style's foreground color.
			DrawingHelper.DrawText(graphics, bigSquareDrawingRectangle, font, fgBrush, drawingText, drawingTextFormat);
			styleBorderPen.Dispose();
			bgBrush.Dispose();
			fgBrush.Dispose();
			font.Dispose();
		}
	}
}
