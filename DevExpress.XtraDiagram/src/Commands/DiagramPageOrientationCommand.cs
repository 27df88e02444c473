/*
 * Pairs the PageOrientation bar command id with the shared empty diagram command and declares no
 * members of its own.
 */
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramPageOrientationCommand : SimpleXtraDiagramCommand {
		public DiagramPageOrientationCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.PageOrientation) { }
	}
}
