/*
 * Provides the toggle command for the pan tool. It is checked while the active tool has the same
 * ToolId as the diagram's PanTool.
 */
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramSelectPanToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectPanToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectPanToolCommand, DiagramCommandId.SelectPanTool) { }
		protected override bool GetValue(IDiagramControl diagram) { return diagram.ActiveTool.ToolId == diagram.PanTool.ToolId; }
		protected override void SetValue(IDiagramControl diagram, bool value) {
			// Only a true value changes the tool; a false value leaves ActiveTool as it is.
			if(value) diagram.ActiveTool = diagram.PanTool;
		}
	}
}
