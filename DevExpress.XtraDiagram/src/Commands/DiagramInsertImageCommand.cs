/*
 * Connects the InsertImage bar command id to the core InsertImageCommand, so the image insertion
 * itself is carried out by that command.
 */
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;
using DevExpress.Diagram.Core;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramInsertImageCommand : SimpleXtraDiagramCommand {
		public DiagramInsertImageCommand(DiagramControl control) : base(control, DiagramCommandsBase.InsertImageCommand, DiagramCommandId.InsertImage) { }
	}
}
