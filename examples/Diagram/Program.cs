/*
 * Builds a Windows Forms diagram with two bars. The first bar holds items bound to the diagram
 * through their Control property. The second gets plain buttons from the add helper, and each of
 * them creates a new command for the diagram on every click: it runs the command, or, when a
 * preset UI state is given, forces it with that state. The Start shape is selected before the form
 * opens, so the formatting and ordering buttons act on it until the selection changes. Del instead
 * runs the delete command by its shared identifier through the diagram's command list.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.XtraBars;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Commands;

// A diagram with two shapes and a connector; the bar's Grid, Ruler, Fit to Page and zoom items run their commands,
// the second bar runs the part's commands on the selection (Start at first).
static class Program {
	[STAThread]
	static void Main() {
		Application.EnableVisualStyles();
		var diagram = new DiagramControl { Dock = DockStyle.Fill };
		var start = new DiagramShape(BasicShapes.Rectangle, 60, 60, 160, 80, "Start");
		diagram.Items.Add(start);
		diagram.Items.Add(new DiagramShape(BasicShapes.Ellipse, 360, 200, 160, 80, "Finish"));
		// If the four numbers are position and size, these end points lie on the shapes' edges:
		// 60+160 and 60+80/2 give (220,100) on Start, and 360 and 200+80/2 give (360,240) on
		// Finish.
		diagram.Items.Add(new DiagramConnector(new PointFloat(220, 100), new PointFloat(360, 240)));
		var bar = new Bar { Dock = DockStyle.Top };
		bar.AddItem(new DiagramCommandShowGridBarCheckItem { Control = diagram });
		bar.AddItem(new DiagramCommandShowRulersBarCheckItem { Control = diagram });
		bar.AddItem(new DiagramCommandFitToPageBarButtonItem { Control = diagram });
		bar.AddItem(new DiagramCommandStatusBarZoomEditorBarEditItem { Control = diagram });
		diagram.SelectItems(start);
		var tools = new Bar { Dock = DockStyle.Top };
		// Takes a caption, a factory that builds the command for a given diagram, and an optional
		// UI state; the factory is called on each click, not once.
		Action<string, Func<DiagramControl, Command>, ICommandUIState> add = (caption, command, state) => {
			var item = new BarButtonItem { Caption = caption };
			// A null state means the command is run as it is; a non-null state carries the font
			// name, size or colour that ForceExecute receives.
			item.ItemClick += (s, e) => { if(state == null) command(diagram).Execute(); else command(diagram).ForceExecute(state); };
			tools.AddItem(item);
		};
		add("B", d => new DiagramToggleFontBoldCommand(d), null);
		add("I", d => new DiagramToggleFontItalicCommand(d), null);
		add("U", d => new DiagramToggleFontUnderlineCommand(d), null);
		add("S", d => new DiagramToggleFontStrikethroughCommand(d), null);
		add("A+", d => new DiagramIncreaseFontSizeCommand(d), null);
		add("A-", d => new DiagramDecreaseFontSizeCommand(d), null);
		// The value is the name of the generic monospace family, so it depends on the fonts
		// installed on the machine.
		add("Mono", d => new DiagramFontFamilyCommand(d), new DefaultValueBasedCommandUIState<string> { Value = FontFamily.GenericMonospace.Name });
		add("16pt", d => new DiagramFontSizeCommand(d), new DefaultValueBasedCommandUIState<int?> { Value = 32 });
		// Colour wraps each colour in the colour drop-down's command state, with null as the
		// second argument.
		add("Red", d => new DiagramForegroundColorCommand(d), Colour(Color.Red));
		add("Fill", d => new DiagramBackgroundColorCommand(d), Colour(Color.Gold));
		add("Line", d => new DiagramStrokeColorCommand(d), Colour(Color.Blue));
		add("Left", d => new DiagramSetHorizontalAlignment_LeftCommand(d), null);
		add("Right", d => new DiagramSetHorizontalAlignment_RightCommand(d), null);
		add("Top", d => new DiagramSetVerticalAlignment_TopCommand(d), null);
		add("Bottom", d => new DiagramSetVerticalAlignment_BottomCommand(d), null);
		add("Fwd", d => new DiagramBringForwardCommand(d), null);
		add("Bwd", d => new DiagramSendBackwardCommand(d), null);
		add("Front", d => new DiagramBringToFrontCommand(d), null);
		add("Back", d => new DiagramSendToBackCommand(d), null);
		add("Insert", d => new DiagramInsertImageCommand(d), null);
		add("Load", d => new DiagramLoadImageCommand(d), null);
		add("Reset", d => new DiagramResetSelectedImagesCommand(d), null);
		add("Fit", d => new DiagramFitToDrawingCommand(d), null);
		add("New", d => new DiagramNewFileCommand(d), null);
		var delete = new BarButtonItem { Caption = "Del" };
		delete.ItemClick += (s, e) => diagram.Commands().Execute(DiagramCommandsBase.DeleteCommand);
		tools.AddItem(delete);
		var form = new Form { Text = "Diagram", ClientSize = new Size(1100, 560) };
		form.Controls.Add(diagram);
		form.Controls.Add(tools);
		form.Controls.Add(bar);
		Application.Run(form);
	}
	/// <summary>
	/// Shared by the three colour buttons, so each click forces its command with a state whose
	/// Value holds that one colour.
	/// </summary>
	static ICommandUIState Colour(Color color) {
		return new DefaultValueBasedCommandUIState<DiagramCommandColorBarDropDownItem.CommandState> { Value = new DiagramCommandColorBarDropDownItem.CommandState(color, null) };
	}
}
