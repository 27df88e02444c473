using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;

// A diagram with two shapes and a connector; the bar's Grid, Ruler, Fit to Page and zoom items run their commands.
static class Program {
	[STAThread]
	static void Main() {
		Application.EnableVisualStyles();
		var diagram = new DiagramControl { Dock = DockStyle.Fill };
		diagram.Items.Add(new DiagramShape(BasicShapes.Rectangle, 60, 60, 160, 80, "Start"));
		diagram.Items.Add(new DiagramShape(BasicShapes.Ellipse, 360, 200, 160, 80, "Finish"));
		diagram.Items.Add(new DiagramConnector(new PointFloat(220, 100), new PointFloat(360, 240)));
		var bar = new Bar { Dock = DockStyle.Top };
		bar.AddItem(new DiagramCommandShowGridBarCheckItem { Control = diagram });
		bar.AddItem(new DiagramCommandShowRulersBarCheckItem { Control = diagram });
		bar.AddItem(new DiagramCommandFitToPageBarButtonItem { Control = diagram });
		bar.AddItem(new DiagramCommandStatusBarZoomEditorBarEditItem { Control = diagram });
		var form = new Form { Text = "Diagram", ClientSize = new Size(800, 560) };
		form.Controls.Add(diagram);
		form.Controls.Add(bar);
		Application.Run(form);
	}
}
