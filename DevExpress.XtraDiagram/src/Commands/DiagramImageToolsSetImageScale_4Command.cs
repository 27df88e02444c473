/*
 * Supplies the constant 4 as the parameter of the shared image-scale base command, bound to the
 * ImageToolsSetImageScale_4 command id.
 */
using DevExpress.Diagram.Core;
using DevExpress.Utils.Commands;
using DevExpress.XtraDiagram.Bars;
using DevExpress.Utils.Drawing;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramImageToolsSetImageScale_4Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_4Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_4) { }
		protected override double GetCommandParameter() {
			return 4;
		}
	}
}
