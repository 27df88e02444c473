/*
 * Checks the helpers that convert between the WinForms drawing types and the core diagram types in
 * both directions. It covers the nullable and array overloads, the mapping of key modifiers,
 * orientations and alignments, and the font, colour, brush and bitmap extension methods. Each test
 * calls a static helper or an extension with fixed inputs and compares the result, so no state is
 * shared between tests.
 */
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Extensions;
using Xunit;
using ModifierKeys = System.Windows.Input.ModifierKeys;

public class ConvertHelperTests {
	[Fact]
	public void ConvertsGeometryBothWays() {
		// 1.5 is exact in both float and double, so the rectangle must come through unchanged in
		// either direction.
		Assert.Equal(new System.Windows.Rect(1.5, 2, 3, 4), ConvertHelper.ToCoreRect(new RectangleF(1.5f, 2, 3, 4)));
		Assert.Equal(new RectangleF(1.5f, 2, 3, 4), ConvertHelper.ToWinRect(new System.Windows.Rect(1.5, 2, 3, 4)));
		Assert.Equal(new SizeF(3, 4), ConvertHelper.ToWinSize(ConvertHelper.ToCoreSize(new Size(3, 4))));
		// Narrowing the double 0.1 to float must give the same value as the literal 0.1f, so the
		// helper casts and does not round in some other way.
		Assert.Equal(0.1f, ConvertHelper.ToWinPoint(new System.Windows.Point(0.1, 2)).X);
		Assert.Equal(new System.Windows.Point(1, 2), ConvertHelper.ToCorePoint(new PointF(1, 2)));
		// The six arguments 1 to 6 come back in the same order in Elements, so the helper keeps
		// the M11, M12, M21, M22, OffsetX, OffsetY order.
		Assert.Equal(new[] { 1f, 2f, 3f, 4f, 5f, 6f }, ConvertHelper.ToWinMatrix(new System.Windows.Media.Matrix(1, 2, 3, 4, 5, 6)).Elements);
		// A null nullable size gives null, and a present size converts like the plain overload.
		Assert.Null(ConvertHelper.ToCoreNullableSize(null));
		Assert.Equal(new System.Windows.Size(2, 3), ConvertHelper.ToCoreNullableSize(new SizeF(2, 3)));
		// A null array gives null, but an empty array gives an empty array, not null.
		Assert.Null(ConvertHelper.ToWinPoints(null));
		Assert.Empty(ConvertHelper.ToWinPoints(new System.Windows.Point[0]));
		Assert.Equal(new System.Windows.Point(1, 2), ConvertHelper.ToCorePoints(new[] { new PointFloat(1, 2) })[0]);
	}
	[Theory]
	[InlineData(Keys.A, ModifierKeys.None)]
	[InlineData(Keys.Control | Keys.C, ModifierKeys.Control)]
	[InlineData(Keys.LWin, ModifierKeys.Windows)]
	[InlineData(Keys.Alt | Keys.Shift | Keys.RWin, ModifierKeys.Alt | ModifierKeys.Shift | ModifierKeys.Windows)]
	[InlineData(Keys.Shift | Keys.D, ModifierKeys.Shift)]
	public void MapsModifierKeys(Keys keys, ModifierKeys expected) {
		// Only modifier bits survive: Keys.A gives None, and the C and D key codes are dropped.
		// Both the left and the right Windows key become ModifierKeys.Windows.
		Assert.Equal(expected, ConvertHelper.ToCoreModifier(keys));
	}
	[Theory]
	[InlineData(OrientationKind.Horz, Orientation.Horizontal)]
	[InlineData(OrientationKind.Vert, Orientation.Vertical)]
	[InlineData(OrientationKind.Portrait, Orientation.Vertical)]
	public void MapsOrientation(OrientationKind core, Orientation win) {
		// Portrait maps to Vertical, the same as Vert.
		Assert.Equal(win, ConvertHelper.ToWinOrientation(core));
		// An undefined value such as 7 maps back to Vert instead of throwing.
		Assert.Equal(OrientationKind.Vert, ConvertHelper.ToCoreOrientation((Orientation)7));
	}
	[Theory]
	[InlineData(VertAlignment.Default, VerticalAlignmentKind.Middle)]
	[InlineData(VertAlignment.Center, VerticalAlignmentKind.Middle)]
	[InlineData(VertAlignment.Top, VerticalAlignmentKind.Top)]
	[InlineData(VertAlignment.Bottom, VerticalAlignmentKind.Bottom)]
	public void MapsVerticalAlignment(VertAlignment value, VerticalAlignmentKind expected) {
		// Default and Center both give Middle. The nullable overload must agree with the plain one
		// for every non-null value.
		Assert.Equal(expected, ConvertHelper.ToCoreVerticalAlignment(value));
		Assert.Equal(expected, ConvertHelper.ToCoreVerticalAlignment((VertAlignment?)value));
	}
	[Theory]
	[InlineData(HorzAlignment.Default, TextAlignmentKind.Center, HorizontalAlignmentKind.Middle)]
	[InlineData(HorzAlignment.Center, TextAlignmentKind.Center, HorizontalAlignmentKind.Middle)]
	[InlineData(HorzAlignment.Near, TextAlignmentKind.Left, HorizontalAlignmentKind.Left)]
	[InlineData(HorzAlignment.Far, TextAlignmentKind.Right, HorizontalAlignmentKind.Right)]
	public void MapsHorizontalAlignment(HorzAlignment value, TextAlignmentKind text, HorizontalAlignmentKind horizontal) {
		// Near and Far map to Left and Right for both targets. Default and Center map to Center
		// for text and to Middle for horizontal alignment.
		Assert.Equal(text, ConvertHelper.ToCoreTextAlignment(value));
		Assert.Equal(horizontal, ((HorzAlignment?)value).ToCoreHorizontalAlignment());
	}
	[Fact]
	public void RejectsUnknownAlignmentsAndPassesNull() {
		// The undefined value 9 throws ArgumentException in all three mappers, while a null
		// nullable passes through as null.
		Assert.Throws<System.ArgumentException>(() => ConvertHelper.ToCoreVerticalAlignment((VertAlignment)9));
		Assert.Throws<System.ArgumentException>(() => ConvertHelper.ToCoreTextAlignment((HorzAlignment)9));
		Assert.Throws<System.ArgumentException>(() => ((HorzAlignment)9).ToCoreHorizontalAlignment());
		Assert.Null(((VertAlignment?)null).ToCoreVerticalAlignment());
		Assert.Null(((HorzAlignment?)null).ToCoreHorizontalAlignment());
	}
	[Fact]
	public void FontColourAndBitmapExtensions() {
		// Update changes only the flags whose argument is given: bold false clears Bold,
		// underlined true sets Underline, and the unspecified Italic stays.
		Assert.Equal(FontStyle.Italic | FontStyle.Underline, (FontStyle.Bold | FontStyle.Italic).Update(bold: false, underlined: true));
		// Clearing Italic on a style that lacks it changes nothing, while Strikeout is added.
		Assert.Equal(FontStyle.Bold | FontStyle.Strikeout, FontStyle.Bold.Update(italic: false, strikeout: true));
		using(var font = new Font("Arial", 9, FontStyle.Bold))
		using(var updated = font.Update(fontSize: 12)) {
			Assert.Equal(12f, updated.SizeInPoints);
			Assert.Equal(FontStyle.Bold, updated.Style);
			Assert.Equal(font.FontFamily.Name, updated.FontFamily.Name);
		}
		// IsWhite also needs full alpha: the same white with alpha 254 fails.
		Assert.True(Color.FromArgb(255, 255, 255).IsWhite());
		Assert.False(Color.FromArgb(254, 255, 255, 255).IsWhite());
		// Color.Empty and ARGB 0 count as default, but the named Transparent (alpha 0 with white
		// channels) does not, so the test is not on alpha alone.
		Assert.True(Color.Empty.IsDefault());
		Assert.True(Color.FromArgb(0).IsDefault());
		Assert.False(Color.Transparent.IsDefault());
		// A null brush reads as Transparent, and a colour survives the round trip through a brush.
		Assert.Equal(Color.Transparent, ((BrushInfo)null).BrushToColor());
		Assert.Equal(Color.Red, Color.Red.ColorToBrush().BrushToColor());
		using(var bmp = new Bitmap(4, 4)) {
			// DrawUsingGraphics hands the callback a graphics cache over the bitmap, so clearing
			// it to blue must reach the pixel at (2, 2).
			bmp.DrawUsingGraphics(cache => cache.Graphics.Clear(Color.Blue));
			Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(2, 2).ToArgb());
		}
	}
}
