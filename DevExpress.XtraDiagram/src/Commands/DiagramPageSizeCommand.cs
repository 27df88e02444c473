/*
 * Pairs the PageSize bar command id with the shared empty diagram command and declares no members
 * of its own.
 */
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramPageSizeCommand : SimpleXtraDiagramCommand {
		public DiagramPageSizeCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.PageSize) { }
	}
}
