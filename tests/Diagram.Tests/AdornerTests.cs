/*
 * Tests the WinForms diagram adorners. It covers ruler label text and tick geometry, where the
 * binding indicator sits and when it takes clicks, and the connector drag preview drawing. It also
 * covers placing and removing the in-place editor, and the adorner controller's draw and hit-test
 * order. ShiftController implements IAdornerController with a fixed offset, zoom 1 and a change
 * counter. Call and GetProperty reach nonpublic members through reflection.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Drawing;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Adorners;
using DevExpress.XtraDiagram.Native;
using DevExpress.XtraDiagram.ViewInfo;
using Xunit;

public class AdornerTests {
	// Maps logical rectangles to the diagram area by a fixed shift, and counts change notices.
	class ShiftController : IAdornerController {
		public PointF Shift;
		public int Changes;
		/// <summary>
		/// RectangleF is a struct, so r is a copy; Offset changes only the copy, which is returned.
		/// </summary>
		public RectangleF LogicalRectToDiagramAreaRect(RectangleF r) { r.Offset(Shift); return r; }
		public void AdornerInitialized(DiagramAdornerBase adorner) { }
		/// <summary>
		/// Counts change notices so tests can tell whether an update notified the controller.
		/// </summary>
		public void AdornerChanged(DiagramAdornerBase adorner) { Changes++; }
		public void AdornerDestroy(DiagramAdornerBase adorner) { }
		public float ZoomFactor { get { return 1; } }
	}
	static object Call(object target, string name, params object[] args) {
		// Looks up a nonpublic instance method by name and invokes it with boxed arguments. A
		// missing name makes GetMethod return null, so Invoke throws.
		return target.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, args);
	}
	[Fact]
	public void RulerLabelsAndTicks() {
		var d = new DiagramControl { Size = new Size(400, 300) };
		var ruler = new DiagramRulerAdorner(Orientation.Horizontal, new ShiftController());
		var culture = CultureInfo.CurrentCulture;
		// Invariant culture makes the decimal separator '.'; the finally block restores the
		// caller's culture.
		CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
		try {
			// The values show at most two decimals, rounded, with trailing zeros dropped: 2.5
			// gives "2.5", 3.0 gives "3", 1.005001 gives "1.01".
			Assert.Equal("2.5", Call(ruler, "GetLabelText", 2.5));
			Assert.Equal("3", Call(ruler, "GetLabelText", 3.0));
			Assert.Equal("1.01", Call(ruler, "GetLabelText", 1.005001));
		} finally { CultureInfo.CurrentCulture = culture; }
		// The tiny-tick cutoff lies between 0.44 and 0.45.
		Assert.True((bool)Call(ruler, "IsTinyTick", 0.44));
		Assert.False((bool)Call(ruler, "IsTinyTick", 0.45));
		var content = d.DiagramViewInfo.CalcRulerContentBounds(Orientation.Horizontal);
		// Position 10.6 rounds to 11 pixels from the content's left edge. Here the tick rises 4
		// pixels from Bottom − 1 for size 0.5, and on the vertical ruler it reaches 8 pixels left
		// from Right − 1 for size 1.0.
		var tick = (PointPair)Call(ruler, "GetTickDrawArgs", 10.6, 0.5, d.DiagramViewInfo);
		Assert.Equal(new Point(content.X + 11, content.Bottom - 1 - 4), tick.Start);
		Assert.Equal(new Point(content.X + 11, content.Bottom - 1), tick.End);
		var vertical = new DiagramRulerAdorner(Orientation.Vertical, new ShiftController());
		var vtick = (PointPair)Call(vertical, "GetTickDrawArgs", 10.0, 1.0, d.DiagramViewInfo);
		var vcontent = d.DiagramViewInfo.CalcRulerContentBounds(Orientation.Vertical);
		Assert.Equal(new Point(vcontent.Right - 1 - 8, vcontent.Y + 10), vtick.Start);
	}
	[Fact]
	public void BindingIndicatorSitsInTheBottomRightCornerAndTakesClicksOnlyWhenShown() {
		var controller = new ShiftController { Shift = new PointF(20, 20) };
		var adorner = new DiagramBindingIndicatorAdorner(new DiagramShape(BasicShapes.Rectangle, 10, 10, 100, 50, null), controller);
		// Reads the nonpublic AdornerBounds property by reflection.
		var bounds = (RectangleF)adorner.GetType().GetProperty("AdornerBounds", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(adorner);
		// The 20×20 indicator starts at the shape's right edge, 10 + 100 = 110, with its top at
		// 58.
		Assert.Equal(new RectangleF(110, 58, 20, 20), bounds);
		// While hidden, the indicator yields no input elements even for a point inside its box.
		Assert.Empty(adorner.GetInputElements(new PointF(115, 65)));
		IBindingIndicatorAdorner model = ((IAdorner<IBindingIndicatorAdorner>)adorner).Model;
		model.Update(BindingIndicatorState.Visible);
		// A second update with the same state sends no further change notice, so Changes stays at
		// 1.
		model.Update(BindingIndicatorState.Visible);
		Assert.Equal(1, controller.Changes);
		// Once shown, (115, 65) inside the box hits it, and (100, 65) left of the box does not.
		Assert.Single(adorner.GetInputElements(new PointF(115, 65)));
		Assert.Empty(adorner.GetInputElements(new PointF(100, 65)));
	}
	[Fact]
	public void ConnectorDragPreviewMapsTheConnectorOntoItsDisplayBounds() {
		var d = new DiagramControl();
		d.OptionsView.ZoomFactor = 2;
		var connector = new DiagramConnector(new DevExpress.Utils.PointFloat(100, 50), new DevExpress.Utils.PointFloat(140, 50));
		// The shift moves the logical start (100, 50) to (10, 20) in the bitmap, so the line runs
		// along y = 20.
		var controller = new ShiftController { Shift = new PointF(-90, -30) };
		var adorner = new DiagramConnectorDragPreviewAdorner(connector, controller) { LogicalBounds = new RectangleF(100, 50, 40, 0) };
		using(var bmp = new Bitmap(120, 60))
		using(var g = Graphics.FromImage(bmp))
		using(var cache = new GraphicsCache(g)) {
			g.Clear(Color.White);
			adorner.Draw(cache, d.DiagramViewInfo);
			// A pixel on that line is painted. Points 10 pixels below it and at x = 100 stay
			// white.
			Assert.NotEqual(Color.White.ToArgb(), bmp.GetPixel(50, 20).ToArgb());
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(50, 30).ToArgb());
			Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(100, 20).ToArgb());
		}
	}
	[Fact]
	public void InplaceEditorSitsOneMarginInsideTheAdorner() {
		using(var form = new Form()) {
			var d = new DiagramControl { Size = new Size(400, 300) };
			form.Controls.Add(d);
			var shape = new DiagramShape(BasicShapes.Rectangle, 10, 10, 100, 50, "Hi");
			d.Items.Add(shape);
			var controller = new DiagramAdornerController(d);
			// Create passes the controller to the factory; this adorner adds a DiagramMaskBox to
			// the diagram's controls.
			var adorner = controller.Create(c => new DiagramInplaceEditorAdorner(shape, c));
			var editor = d.Controls.OfType<DiagramMaskBox>().Single();
			var display = Rectangle.Round(adorner.DisplayBounds);
			// The editor takes the rounded display bounds, shrinks them by 1 on each side and
			// offsets them by ContentLocation.
			var expected = Rectangle.Inflate(display, -1, -1);
			expected.Offset(d.DiagramViewInfo.ContentLocation);
			Assert.Equal(expected, editor.Bounds);
			Assert.Equal("Hi", editor.Text);
			// The editor starts with the shape's text and is not marked as modified.
			Assert.False(editor.Modified);
			// Removing the adorner also removes its editor control.
			adorner.Remove();
			Assert.Empty(d.Controls.OfType<DiagramMaskBox>());
		}
	}
	[Fact]
	public void InplaceEditorOfATinyItemIsEmpty() {
		var d = new DiagramControl { Size = new Size(400, 300) };
		// For a 0.5×0.5 shape the editor sits at ContentLocation with a width under 2 pixels.
		var shape = new DiagramShape(BasicShapes.Rectangle, 10, 10, 0.5f, 0.5f, null);
		d.Items.Add(shape);
		var adorner = new DiagramAdornerController(d).Create(c => new DiagramInplaceEditorAdorner(shape, c));
		var editor = d.Controls.OfType<DiagramMaskBox>().Single();
		Assert.Equal(d.DiagramViewInfo.ContentLocation, editor.Location);
		Assert.True(editor.Width < 2);
	}
	/// <summary>
	/// Fills a 10×10 logical square at the origin with its colour. Each hit test yields an Element
	/// carrying that colour, so the test can tell which marker answered.
	/// </summary>
	class Marker : DiagramAreaAdornerBase {
		readonly Color color;
		public Marker(IAdornerController c, Color color) : base(c) { this.color = color; LogicalBounds = new RectangleF(0, 0, 10, 10); }
		public override void Draw(GraphicsCache cache, DiagramControlViewInfo viewInfo) { cache.Graphics.FillRectangle(cache.GetSolidBrush(color), DisplayBounds); }
		protected override IEnumerable<IInputElement> GetInputElementsCore(PointF p) { yield return new Element(color); }
	}
	class Element : IInputElement { public readonly Color Color; public Element(Color c) { Color = c; } }
	[Fact]
	public void AdornerControllerDrawsTopmostLastAndAsksTheNewestFirst() {
		var d = new DiagramControl { Size = new Size(200, 200) };
		var controller = new DiagramAdornerController(d);
		// The red topmost marker is created first and the blue one second, both covering the same
		// square.
		var top = controller.Create(c => new Marker(c, Color.Red) { IsTopmost = true });
		controller.Create(c => new Marker(c, Color.Blue));
		// p is the shared centre (5, 5) converted to control coordinates.
		var p = Point.Round(d.DiagramViewInfo.LogicalPointToControlPoint(new PointF(5, 5)));
		using(var bmp = new Bitmap(200, 200))
		using(var g = Graphics.FromImage(bmp))
		using(var cache = new GraphicsCache(g)) {
			controller.Draw(cache);
			// Red shows at p because the topmost adorner is drawn last, over blue.
			Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(p.X, p.Y).ToArgb());
		}
		var found = ((ILayer)controller).FindInputElements(new System.Windows.Point(30, 30)).Cast<Element>().Select(x => x.Color);
		// The hit test asks the newest adorner first, so blue precedes red despite red being
		// topmost.
		Assert.Equal(new[] { Color.Blue, Color.Red }, found);
		top.Remove();
		// After the red marker is removed, only blue answers.
		Assert.Single(((ILayer)controller).FindInputElements(new System.Windows.Point(30, 30)));
	}
}
