/*
 * Pairs the AutoSize bar command id with the shared empty diagram command and adds no behaviour of
 * its own.
 */
using DevExpress.Utils.Commands;
using DevExpress.XtraDiagram.Bars;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramAutoSizeCommand : SimpleXtraDiagramCommand {
		public DiagramAutoSizeCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.AutoSize) { }
	}
}
