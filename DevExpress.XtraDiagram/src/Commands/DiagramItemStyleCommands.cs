/*
 * Defines the background and stroke colour commands for the selected items. Each one shows the
 * primary selection's actual colour together with its theme colour id through
 * CommandsHelper.UpdateColorUIState. On execution, each sends a colour drop-down state through
 * ForceExecuteForSelectionToolsModel. There the state becomes an edit unit that targets both the
 * id property and the explicit colour property. Both commands are enabled only while the diagram
 * has a selection.
 */
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core.Native;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramBackgroundColorCommand : SimpleXtraDiagramCommand {
		public DiagramBackgroundColorCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.BackgroundColor) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
            // The background colour comes from the actual BackColor, and the theme id from
            // BackgroundId.
            CommandsHelper.UpdateColorUIState(this, state, item => item.GetActualAppearance().BackColor, item => item.BackgroundId);

		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// The BackgroundIdProperty and BackgroundProperty pair lets the chosen value set
			// either a theme colour id or a plain colour.
			CommandsHelper.ForceExecuteForSelectionToolsModel<DiagramCommandColorBarDropDownItem.CommandState>(this, state, "BackgroundColor", value => CommandsHelper.CreateEditUnit(value, DiagramItemEditUnit.BackgroundIdProperty, DiagramItemEditUnit.BackgroundProperty));
		}
		protected override bool IsEnabled { get { return Diagram.ContainsSelection(); } }
	}
	public class DiagramStrokeColorCommand : SimpleXtraDiagramCommand {
		public DiagramStrokeColorCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.StrokeColor) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
            // The stroke colour is read from the appearance's BorderColor, and the theme id from
            // StrokeId.
            CommandsHelper.UpdateColorUIState(this, state, item => item.GetActualAppearance().BorderColor, item => item.StrokeId);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// The StrokeIdProperty and StrokeProperty pair plays the same role for the stroke
			// colour.
			CommandsHelper.ForceExecuteForSelectionToolsModel<DiagramCommandColorBarDropDownItem.CommandState>(this, state, "StrokeColor", value => CommandsHelper.CreateEditUnit(value, DiagramItemEditUnit.StrokeIdProperty, DiagramItemEditUnit.StrokeProperty));
		}
		protected override bool IsEnabled { get { return Diagram.ContainsSelection(); } }
	}
}
