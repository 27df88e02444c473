/*
 * Runs the commands that act on the selection. xUnit builds a new instance for each test, so every
 * test starts from the same four items with A selected. Commands are built on the control and
 * either executed, or force-executed with a UI state that carries the value a bar item would pass.
 * Assertions read back the appearances, the order of the items, the selection or the zoom.
 */
using System.Drawing;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Commands;
using Xunit;

// The commands on the selection, run as the bar items run them, on shapes A, B, C and a connector with A selected.
public class SelectionCommandTests {
	/// <summary>
	/// A and B sit side by side at the top, and C sits below A. The connector joins A's right-edge
	/// midpoint (100, 25) to B's left-edge midpoint (200, 25).
	/// </summary>
	readonly DiagramShape a = new DiagramShape(BasicShapes.Rectangle, 0, 0, 100, 50, "A"), b = new DiagramShape(BasicShapes.Rectangle, 200, 0, 100, 50, "B"),
		c = new DiagramShape(BasicShapes.Ellipse, 0, 300, 100, 50, "C");
	readonly DiagramConnector connector = new DiagramConnector(new DevExpress.Utils.PointFloat(100, 25), new DevExpress.Utils.PointFloat(200, 25));
	readonly DiagramControl d = new DiagramControl();
	public SelectionCommandTests() {
		// The order of insertion fixes the z-order a, b, c, connector that the ordering test
		// starts from.
		foreach(var item in new DiagramItem[] { a, b, c, connector }) d.Items.Add(item);
		d.SelectItems(a);
	}
	/// <summary>
	/// Wraps a colour and an optional stroke id in the state type that the colour drop-downs pass
	/// to their commands.
	/// </summary>
	static ICommandUIState Colour(Color color, int? id) {
		return new DefaultValueBasedCommandUIState<DiagramCommandColorBarDropDownItem.CommandState> { Value = new DiagramCommandColorBarDropDownItem.CommandState(color, id) };
	}
	[Fact]
	public void FontAndColourBoxesWriteToEverySelectedItem() {
		d.SelectItems(a, b);
		var family = FontFamily.GenericMonospace.Name;
		new DiagramFontFamilyCommand(d).ForceExecute(new DefaultValueBasedCommandUIState<string> { Value = family });
		// A size value of 29 ends up as 14.5 points on each selected item.
		new DiagramFontSizeCommand(d).ForceExecute(new DefaultValueBasedCommandUIState<int?> { Value = 29 });
		new DiagramForegroundColorCommand(d).ForceExecute(Colour(Color.Red, null));
		new DiagramBackgroundColorCommand(d).ForceExecute(Colour(Color.Yellow, null));
		// An empty colour with id 3 sets StrokeId to 3 and not a colour.
		new DiagramStrokeColorCommand(d).ForceExecute(Colour(Color.Empty, 3));
		foreach(var item in new[] { a, b }) {
			var appearance = item.GetActualAppearance();
			Assert.Equal(new object[] { family, 14.5f, Color.Red, Color.Yellow, 3 },
				new object[] { appearance.Font.Name, appearance.Font.SizeInPoints, appearance.ForeColor, appearance.BackColor, item.StrokeId });
		}
		// C is not selected, so its font stays the shared default.
		Assert.Same(DevExpress.Utils.AppearanceObject.DefaultFont, c.Appearance.Font);
		// A colour without an id sets the border colour and clears StrokeId back to null.
		new DiagramStrokeColorCommand(d).ForceExecute(Colour(Color.Blue, null));
		Assert.Equal(new object[] { Color.Blue, null }, new object[] { b.Appearance.BorderColor, b.StrokeId });
	}
	[Fact]
	public void TogglesFlipTheStyleAndTheSizeAndAlignmentsChangeTheText() {
		d.SelectItems(a, b);
		new DiagramToggleFontBoldCommand(d).Execute();
		new DiagramToggleFontItalicCommand(d).Execute();
		new DiagramToggleFontUnderlineCommand(d).Execute();
		new DiagramToggleFontStrikethroughCommand(d).Execute();
		// The second italic toggle cancels the first, so B ends as Bold, Underline and Strikeout.
		new DiagramToggleFontItalicCommand(d).Execute();
		Assert.Equal(FontStyle.Bold | FontStyle.Underline | FontStyle.Strikeout, b.GetActualAppearance().Font.Style);
		a.Appearance.Font = new Font(a.Appearance.Font.FontFamily, 10);
		new DiagramIncreaseFontSizeCommand(d).Execute();
		// A goes one step from 10 to 11, while B ends at 10.
		Assert.Equal(new[] { 11f, 10f }, new[] { a.GetActualAppearance().Font.SizeInPoints, b.GetActualAppearance().Font.SizeInPoints });
		new DiagramDecreaseFontSizeCommand(d).Execute();
		new DiagramDecreaseFontSizeCommand(d).Execute();
		// Two decreases from 11 give 9, so each step changes the size by one point here.
		Assert.Equal(9f, a.GetActualAppearance().Font.SizeInPoints);
		new DiagramSetHorizontalAlignment_RightCommand(d).Execute();
		new DiagramSetVerticalAlignment_BottomCommand(d).Execute();
		Assert.Equal(new object[] { DevExpress.Utils.HorzAlignment.Far, DevExpress.Utils.VertAlignment.Bottom }, new object[] { b.Appearance.TextOptions.HAlignment, b.Appearance.TextOptions.VAlignment });
		// C is not selected and keeps the default alignment.
		Assert.Equal(DevExpress.Utils.HorzAlignment.Default, c.Appearance.TextOptions.HAlignment);
	}
	[Fact]
	public void OrderCommandsMoveInPlaceOneStepOrToTheEnd() {
		int changes = 0;
		d.ItemsChanged += (s, e) => changes++;
		// A at index 0 swaps with the next item, giving b, a, c, connector.
		new DiagramBringForwardCommand(d).Execute();
		Assert.Equal(new DiagramItem[] { b, a, c, connector }, d.Items);
		// Bring to front moves A to the end, and send backward moves it one step back.
		new DiagramBringToFrontCommand(d).Execute();
		Assert.Equal(new DiagramItem[] { b, c, connector, a }, d.Items);
		new DiagramSendBackwardCommand(d).Execute();
		Assert.Equal(new DiagramItem[] { b, c, a, connector }, d.Items);
		d.SelectItems(c, a);
		// C and A were at indexes 1 and 2, so both move to the front in their existing order. The
		// selection keeps its order.
		new DiagramSendToBackCommand(d).Execute();
		Assert.Equal(new DiagramItem[] { c, a, b, connector }, d.Items);
		Assert.Equal(new DiagramItem[] { c, a }, d.SelectedItems);
		// The moves reorder the items in place, so ItemsChanged is never raised.
		Assert.Equal(0, changes);
	}
	[Fact]
	public void DeleteRemovesTheSelectionAndNewFileEveryItem() {
		d.SelectItems(a, connector);
		// Delete runs through the command registry. It removes only A and the connector and clears
		// the selection.
		d.Commands().Execute(DiagramCommandsBase.DeleteCommand);
		Assert.Equal(new DiagramItem[] { b, c }, d.Items);
		Assert.Empty(d.SelectedItems);
		new DiagramNewFileCommand(d).Execute();
		Assert.Empty(d.Items);
	}
	[Fact]
	public void FitToDrawingZoomsSoTheItemsTheConnectorsAndTheMarginFit() {
		// The client area is 60 pixels more than 162 x 748 in each direction.
		d.ClientSize = new Size(60 + 162, 60 + 748);
		new DiagramFitToDrawingCommand(d).Execute();
		Assert.Equal(0.5f, d.OptionsView.ZoomFactor);
		// Moving the connector end to x 624 widens the drawing, and the fit zoom drops from 0.5 to
		// 0.25, so connectors count towards the bounds.
		connector.EndPoint = new DevExpress.Utils.PointFloat(624, 25);
		new DiagramFitToDrawingCommand(d).Execute();
		Assert.Equal(0.25f, d.OptionsView.ZoomFactor);
	}
	[Fact]
	public void WithNothingSelectedTheFontFamilyBoxShowsTheThemesFontAlsoForNoTheme() {
		d.ClearSelection();
		d.OptionsView.Theme = DiagramThemes.NoTheme;
		var state = new DefaultValueBasedCommandUIState<string>();
		// With nothing selected and the NoTheme theme, the box shows the font family from that
		// theme's font settings.
		new DiagramFontFamilyCommand(d).UpdateUIState(state);
		Assert.Equal(DiagramThemes.NoTheme.FontSettings.FontFamily.Name, state.Value);
	}
	[Fact]
	public void ImagesComeFromTheOpenImageDialogAndAreReset() {
		var path = System.IO.Path.GetTempFileName();
		// A 40 x 20 PNG at 96 dpi, so its size in device-independent units is also 40 x 20.
		using(var bitmap = new Bitmap(40, 20)) { bitmap.SetResolution(96, 96); bitmap.Save(path, System.Drawing.Imaging.ImageFormat.Png); }
		// The handler supplies the temporary path as the image to open in place of a user's
		// choice.
		d.ShowingOpenImageDialog += (s, e) => e.ImageSourceToOpen = path;
		new DiagramInsertImageCommand(d).Execute();
		var inserted = (DiagramImage)d.PrimarySelection;
		// The inserted image becomes the primary selection, is appended after the four items and
		// takes the image's 40 x 20 size.
		Assert.Equal(new object[] { inserted, new SizeF(40, 20) }, new object[] { d.Items[4], inserted.ActualSize });
		var image = new DiagramImage();
		d.Items.Add(image);
		d.SelectItems(image);
		// Load puts the file into the selected existing image, and reset then clears both the
		// image and its size.
		new DiagramLoadImageCommand(d).Execute();
		Assert.Equal(new SizeF(40, 20), image.SourceImageSize);
		new DiagramResetSelectedImagesCommand(d).Execute();
		Assert.Equal(new object[] { null, SizeF.Empty }, new object[] { image.Image, image.SourceImageSize });
		System.IO.File.Delete(path);
	}
}
