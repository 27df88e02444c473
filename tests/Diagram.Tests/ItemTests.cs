/*
 * Tests the image item, the view and decorator that draw it, and the container item. Image tests
 * build bitmaps in memory with a chosen resolution through Picture. View tests build
 * DiagramImageView directly with an identity matrix and no paths. The container test sets values
 * through both the WinForms properties and the core interface and reads them back from the other
 * side.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram;
using Xunit;

public class ItemTests {
	/// <summary>
	/// Sets the same horizontal and vertical DPI, so only the pixel size and this one value decide
	/// the reported size.
	/// </summary>
	static Bitmap Picture(int w, int h, float dpi) { var b = new Bitmap(w, h); b.SetResolution(dpi, dpi); return b; }
	[Theory]
	[InlineData(96f, 200f, 100f)]
	[InlineData(192f, 100f, 50f)]
	public void ImageSourceSizeIsInDeviceIndependentUnits(float dpi, float width, float height) {
		using(var image = new DiagramImage { Image = Picture(200, 100, dpi) })
			Assert.Equal(new SizeF(width, height), image.SourceImageSize);
	}
	[Fact]
	public void ImageBytesAndPathsWithAndWithoutAnImage() {
		var image = new DiagramImage();
		// With no image the byte array is empty rather than null.
		var bytes = ((IDiagramImage)image).GetImageAsByteArray();
		Assert.NotNull(bytes);
		Assert.Empty(bytes);
		using(var stream = new MemoryStream()) {
			Picture(8, 4, 96).Save(stream, ImageFormat.Png);
			// Image also accepts raw PNG bytes: an 8 x 4 picture at 96 dpi reports 8 x 4.
			image.Image = stream.ToArray();
		}
		Assert.Equal(new SizeF(8, 4), image.SourceImageSize);
		Assert.NotEmpty(((IDiagramImage)image).GetImageAsByteArray());
		// Setting the image back to null resets the size to SizeF.Empty.
		image.Image = null;
		Assert.Equal(SizeF.Empty, image.SourceImageSize);
		Assert.Contains("CanEdit", image.HiddenProperties);
		Assert.False(image.CanEdit);
	}
	[Fact]
	public void ImageViewHitTestsItsBounds() {
		IDiagramItemView view = new DiagramImageView(new DiagramAppearanceObject(), null, RectangleF.Empty, new SizeF(100, 50), null, new System.Drawing.Drawing2D.Matrix(), Enumerable.Empty<DiagramGraphicsPath>());
		// The view is 100 x 50 with no offset: (99, 49) falls inside, and x 101 lies past the
		// right edge.
		Assert.True(view.HitTest(new PointF(99, 49)));
		Assert.False(view.HitTest(new PointF(101, 25)));
		view.Dispose();
	}
	[Theory]
	[InlineData(1, true)]
	[InlineData(0, false)]
	public void ImageBorderIsDrawnOnlyWithAPositiveBorderSize(int borderSize, bool drawn) {
		var appearance = new DiagramAppearanceObject { BorderSize = borderSize, BorderColor = Color.Red, BackColor = Color.White, ForeColor = Color.Black };
		IDiagramItemView view = new DiagramImageView(appearance, null, RectangleF.Empty, new SizeF(40, 40), null, new System.Drawing.Drawing2D.Matrix(), Enumerable.Empty<DiagramGraphicsPath>());
		using(var bmp = new Bitmap(60, 60))
		using(var g = Graphics.FromImage(bmp))
		using(var cache = new GraphicsCache(g)) {
			g.Clear(Color.White);
			var smoothing = g.SmoothingMode;
			// Shifting by 10 puts the item's left edge at x 10, so pixel (10, 30) lies on the left
			// border halfway down the 40-high item. It turns red for border size 1 and stays white
			// for 0.
			g.TranslateTransform(10, 10);
			new ImageDecorator().Draw(cache, appearance, c => c, view, new SizeF(40, 40), 1f, CustomDrawItemMode.All);
			Assert.Equal(drawn, bmp.GetPixel(10, 30).ToArgb() != Color.White.ToArgb());
			// The decorator must leave the smoothing mode as it found it.
			Assert.Equal(smoothing, g.SmoothingMode);
		}
	}
	[Fact]
	public void ContainerDefaultsHeaderChangeAndPaddingThroughTheInterface() {
		var container = new DiagramContainer(new RectangleF(0, 0, 200, 100));
		// A new container hides its header, drags only its content and uses the Plain shape.
		Assert.False(container.ShowHeader);
		Assert.Equal(ContainerDragMode.ContentOnly, container.DragMode);
		Assert.Same(StandardContainers.Plain, container.Shape);
		Assert.True(container.CanAddItems && container.ItemsCanRotate && container.ItemsCanDeleteWithoutParent);
		int raised = 0;
		container.HeaderChanged += (s, e) => raised++;
		container.Header = "Team";
		// Assigning the same header a second time raises no event, so the count stays at 1.
		container.Header = "Team";
		Assert.Equal(1, raised);
		Assert.Equal("Team", ((IDiagramShapeBase)container).ContentBase);
		var core = (IDiagramContainer)container;
		// Padding converts both ways: a uniform 8 becomes Padding(8), and the per-side values 1,
		// 2, 3, 4 keep their order.
		core.HeaderPadding = new ThicknessInfo(8);
		Assert.Equal(new Padding(8), container.HeaderPadding);
		container.HeaderPadding = new Padding(1, 2, 3, 4);
		Assert.Equal(new ThicknessInfo(1, 2, 3, 4), core.HeaderPadding);
		// A null shape set through the interface falls back to Plain.
		core.Shape = null;
		Assert.Same(StandardContainers.Plain, container.Shape);
		// The solid brush is stored as the appearance's content background colour.
		core.ContentBackground = new SolidColorBrushInfo(Color.Green);
		Assert.Equal(Color.Green, container.Appearance.ContentBackground);
	}
}
