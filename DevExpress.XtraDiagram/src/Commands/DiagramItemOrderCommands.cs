/*
 * Maps the BringToFront and SendToBack bar ids to the matching core diagram commands, which carry
 * out the z-order changes on the diagram.
 */
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramBringToFrontCommand : SimpleXtraDiagramCommand {
		public DiagramBringToFrontCommand(DiagramControl control) : base(control, DiagramCommandsBase.BringToFrontCommand, Bars.DiagramCommandId.BringToFront) { }
	}
	public class DiagramSendToBackCommand : SimpleXtraDiagramCommand {
		public DiagramSendToBackCommand(DiagramControl control) : base(control, DiagramCommandsBase.SendToBackCommand, Bars.DiagramCommandId.SendToBack) { }
	}
}
