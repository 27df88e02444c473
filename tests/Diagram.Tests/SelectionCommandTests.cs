using System.Drawing;
using DevExpress.Diagram.Core;
using DevExpress.Utils.Commands;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Commands;
using Xunit;

// The commands on the selection, run as the bar items run them, on shapes A, B, C and a connector with A selected.
public class SelectionCommandTests {
	readonly DiagramShape a = new DiagramShape(BasicShapes.Rectangle, 0, 0, 100, 50, "A"), b = new DiagramShape(BasicShapes.Rectangle, 200, 0, 100, 50, "B"),
		c = new DiagramShape(BasicShapes.Ellipse, 0, 300, 100, 50, "C");
	readonly DiagramConnector connector = new DiagramConnector(new DevExpress.Utils.PointFloat(100, 25), new DevExpress.Utils.PointFloat(200, 25));
	readonly DiagramControl d = new DiagramControl();
	public SelectionCommandTests() {
		foreach(var item in new DiagramItem[] { a, b, c, connector }) d.Items.Add(item);
		d.SelectItems(a);
	}
	static ICommandUIState Colour(Color color, int? id) {
		return new DefaultValueBasedCommandUIState<DiagramCommandColorBarDropDownItem.CommandState> { Value = new DiagramCommandColorBarDropDownItem.CommandState(color, id) };
	}
	[Fact]
	public void FontAndColourBoxesWriteToEverySelectedItem() {
		d.SelectItems(a, b);
		var family = FontFamily.GenericMonospace.Name;
		new DiagramFontFamilyCommand(d).ForceExecute(new DefaultValueBasedCommandUIState<string> { Value = family });
		new DiagramFontSizeCommand(d).ForceExecute(new DefaultValueBasedCommandUIState<int?> { Value = 29 });
		new DiagramForegroundColorCommand(d).ForceExecute(Colour(Color.Red, null));
		new DiagramBackgroundColorCommand(d).ForceExecute(Colour(Color.Yellow, null));
		new DiagramStrokeColorCommand(d).ForceExecute(Colour(Color.Empty, 3));
		foreach(var item in new[] { a, b }) {
			var appearance = item.GetActualAppearance();
			Assert.Equal(new object[] { family, 14.5f, Color.Red, Color.Yellow, 3 },
				new object[] { appearance.Font.Name, appearance.Font.SizeInPoints, appearance.ForeColor, appearance.BackColor, item.StrokeId });
		}
		Assert.Same(DevExpress.Utils.AppearanceObject.DefaultFont, c.Appearance.Font);
		new DiagramStrokeColorCommand(d).ForceExecute(Colour(Color.Blue, null));
		Assert.Equal(new object[] { Color.Blue, null }, new object[] { b.Appearance.BorderColor, b.StrokeId });
	}
}
