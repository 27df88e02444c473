/*
 * Holds two ribbon page-category commands whose UI refresh only sets visibility. Each copies one
 * diagram flag into state.Visible: image tools for one command, container tools for the other. The
 * base update is not called, so no other state field is assigned here.
 */
using DevExpress.Diagram.Core;
using DevExpress.Utils;
using DevExpress.Utils.Commands;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramImageToolsPageCategoryCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsPageCategoryCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsPageCategory) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			// The category is shown exactly when the diagram reports image tools as visible.
			state.Visible = Diagram.IsImageToolsVisible;
		}
	}
	public class DiagramContainerToolsPageCategoryCommand : SimpleXtraDiagramCommand {
		public DiagramContainerToolsPageCategoryCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ContainerToolsPageCategory) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			// This is the same flag that enables the padding commands, so their category and their
			// buttons appear together.
			state.Visible = Diagram.IsContainerToolsVisible;
		}
	}
}
