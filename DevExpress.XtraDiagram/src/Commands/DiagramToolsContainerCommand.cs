/*
 * Updates the tool container's UI state through CommandsHelper.UpdateSelectTool. The predicate
 * used is that the active tool is a ShapeTool.
 */
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramToolsContainerCommand : SimpleXtraDiagramCommand {
		public DiagramToolsContainerCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ToolsContainer) { }
		protected override void UpdateUIStateCoreInternal(DevExpress.Utils.Commands.ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			CommandsHelper.UpdateSelectTool(this, state, item => item is ShapeTool);
		}
	}
}
