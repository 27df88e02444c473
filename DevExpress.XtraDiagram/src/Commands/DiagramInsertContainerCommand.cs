/*
 * Puts the diagram into container-drawing mode. When a container shape description has been
 * picked, it runs the core UseToolCommand with a ContainerTool built from that description.
 */
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramInsertContainerCommand : SimpleXtraDiagramCommand {
		public DiagramInsertContainerCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.InsertContainer) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			var defaultValueState = state as DefaultValueBasedCommandUIState<ContainerShapeDescription>;
			// A state of another type, or one with no description chosen, leaves the active tool
			// unchanged.
			if(defaultValueState != null && defaultValueState.Value != null) 
				Diagram.Commands().Execute<DiagramTool>(DiagramCommandsBase.UseToolCommand, new ContainerTool(defaultValueState.Value));
		}
	}
}
