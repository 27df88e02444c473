/*
 * Provides the toggle command for the pointer tool, which is DiagramController.DefaultTool rather
 * than a tool held by the diagram. It is checked when the active tool's ToolId matches that tool's
 * id.
 */
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramSelectPointerToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectPointerToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectPointerToolCommand, DiagramCommandId.SelectPointerTool) { }
		protected override bool GetValue(IDiagramControl diagram) { return diagram.ActiveTool.ToolId == DiagramController.DefaultTool.ToolId; }
		protected override void SetValue(IDiagramControl diagram, bool value) {
			// Setting false is ignored, so the pointer stays active until another tool command
			// replaces it.
			if(value) diagram.ActiveTool = DiagramController.DefaultTool;
		}
	}
}
