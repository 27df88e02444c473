/*
 * Tests the diagram bar items. It checks the children each drop-down or split button builds and
 * their names, and a check item that runs its command and tracks the control's option. It also
 * checks how the themes gallery computes and draws its preview. The Themes subclass exposes the
 * protected CalculateDrawingRectangle to the test.
 */
using System;
using System.Drawing;
using System.Linq;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Commands;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;
using Xunit;

public class BarTests {
	static BarItem[] Children(IComplexBarItem item) { return item.Items; }
	[Fact]
	public void ReLayoutPartsDropDownNamesEachDirectionAfterItself() {
		var items = Children(new DiagramCommandReLayoutPartsBarDropDownItem());
		// Each group opens with a header, "ReLayoutPartsTree" or "ReLayoutPartsTipOverTreeHeader",
		// followed by its direction items.
		Assert.Equal(new[] { "ReLayoutPartsTree", "bReLayoutPartsTreeTopToBottom", "bReLayoutPartsTreeBottomToTop", "bReLayoutPartsTreeLeftToRight",
			"bReLayoutPartsTreeRightToLeft", "ReLayoutPartsTipOverTreeHeader", "ReLayoutPartsTipOverTreeLeftToRight", "ReLayoutPartsTipOverTreeRightToLeft" }, items.Select(x => x.Name));
		// These type checks confirm that the items at 3 and 4 are the buttons their names say.
		Assert.IsType<DiagramCommandTreeLayoutForSubordinates_LeftToRightBarButtonItem>(items[3]);
		Assert.IsType<DiagramCommandTreeLayoutForSubordinates_RightToLeftBarButtonItem>(items[4]);
	}
	[Theory]
	[InlineData(typeof(DiagramCommandPageOrientationBarDropDownItem), 2)]
	[InlineData(typeof(DiagramCommandPageSizeBarDropDownItem), 12)]
	[InlineData(typeof(DiagramCommandAutoSizeBarDropDownItem), 3)]
	[InlineData(typeof(DiagramCommandReLayoutBarDropDownItem), 15)]
	[InlineData(typeof(DiagramCommandContainerPaddingBarDropDownItem), 7)]
	[InlineData(typeof(DiagramCommandContainerHeaderPaddingBarDropDownItem), 7)]
	[InlineData(typeof(DiagramCommandImageToolsSetImageScaleBarDropDownItem), 7)]
	[InlineData(typeof(DiagramCommandImageToolsRotateBarDropDownItem), 4)]
	[InlineData(typeof(DiagramCommandImageToolsStretchModeBarDropDownItem), 3)]
	[InlineData(typeof(DiagramCommandChangeConnectorTypeBarDropDownItem), 3)]
	[InlineData(typeof(DiagramCommandPanesBarDropDownItem), 2)]
	[InlineData(typeof(DiagramCommandImageToolsBringToFrontContainerBarSplitButtonItem), 2)]
	[InlineData(typeof(DiagramCommandImageToolsSendToBackContainerBarSplitButtonItem), 2)]
	public void DropDownsBuildUniquelyNamedChildren(Type type, int count) {
		// Uses the parameterless constructor; the cast throws if the type lacks IComplexBarItem.
		var item = (IComplexBarItem)Activator.CreateInstance(type);
		Assert.Equal(count, item.Items.Length);
		// A distinct-name count equal to the item count means no two children share a name.
		Assert.Equal(count, item.Items.Select(x => x.Name).Distinct().Count());
	}
	[Fact]
	public void CheckItemRunsItsCommandAndFollowsTheControl() {
		var d = new DiagramControl();
		var item = new DiagramCommandShowRulersBarCheckItem { Control = d };
		// The item starts checked because ShowRulers defaults to true, and it is left-aligned.
		Assert.True(item.Checked);
		Assert.Equal(BarItemLinkAlignment.Left, item.Alignment);
		// A click runs the command, turning ShowRulers and Checked off.
		item.PerformClick();
		Assert.False(d.OptionsView.ShowRulers);
		Assert.False(item.Checked);
		// Changing the option directly re-checks the item without a click.
		d.OptionsView.ShowRulers = true;
		Assert.True(item.Checked);
	}
	class Themes : DiagramCommandThemesBarGalleryItem { public Rectangle Calc(Rectangle r) { return CalculateDrawingRectangle(r); } }
	[Fact]
	public void ThemesGalleryCentresThePreviewOnceAndReusesTheOffsets() {
		using(var gallery = new Themes()) {
			// A 72×50 area gives a 52-wide preview centred at x offset (72 − 52) / 2 = 10, top
			// offset 8 and height 50 − 8 = 42.
			Assert.Equal(new Rectangle(10, 8, 52, 42), gallery.Calc(new Rectangle(0, 0, 72, 50)));
			// The 200×100 call reuses offsets 10 and 8 rather than recentring, where centring
			// would give (200 − 52) / 2 = 74. The height is again the area's height minus 8.
			Assert.Equal(new Rectangle(110, 108, 52, 92), gallery.Calc(new Rectangle(100, 100, 200, 100)));
			// The first group holds one gallery item per registered theme.
			Assert.Equal(DevExpress.Diagram.Core.Themes.ThemeRegistrator.Themes.Count(), gallery.Gallery.Groups[0].Items.Count);
		}
		// A new gallery is used because the offsets are fixed by the first call. An area narrower
		// than 52 gets offset 0 and the preview keeps its width.
		using(var small = new Themes())
			Assert.Equal(new Rectangle(0, 0, 52, 20), small.Calc(new Rectangle(0, 0, 40, 20)));
	}
	[Fact]
	public void ThemesGalleryDrawsAPreviewForFourStyleThemes() {
		using(var gallery = new DiagramCommandThemesBarGalleryItem())
		using(var bmp = new Bitmap(80, 60))
		using(var g = Graphics.FromImage(bmp))
		using(var cache = new DevExpress.Utils.Drawing.GraphicsCache(g)) {
			g.Clear(Color.White);
			var item = gallery.Gallery.Groups[0].Items[0];
			var e = new DevExpress.XtraBars.Ribbon.GalleryItemCustomDrawEventArgs(cache, item, new DevExpress.XtraBars.Ribbon.ViewInfo.GalleryItemViewInfo(new Rectangle(0, 0, 72, 50)));
			// Drawing marks the event handled. Pixel (12, 10), inside the preview that starts at
			// (10, 8), shows the Office theme's first variant shape background.
			gallery.DrawItemImage(e);
			Assert.True(e.Handled);
			Assert.Equal(DevExpress.Diagram.Core.DiagramThemes.Office.VariantShapeStyles[0].Brush.Background.ToArgb(), bmp.GetPixel(12, 10).ToArgb());
		}
	}
}
