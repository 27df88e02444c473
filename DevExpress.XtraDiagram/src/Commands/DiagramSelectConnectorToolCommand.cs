/*
 * Provides the toggle command that switches the diagram to its connector tool. It is checked when
 * the active tool's ToolId equals the ConnectorTool's ToolId.
 */
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramSelectConnectorToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectConnectorToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectConnectorToolCommand, DiagramCommandId.SelectConnectorTool) { }
		protected override bool GetValue(IDiagramControl diagram) { return diagram.ActiveTool.ToolId == diagram.ConnectorTool.ToolId; }
		protected override void SetValue(IDiagramControl diagram, bool value) {
			// Setting false does nothing, so unchecking leaves the connector tool active until
			// another tool is chosen.
			if(value) diagram.ActiveTool = diagram.ConnectorTool;
		}
	}
}
