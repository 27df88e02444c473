/*
 * Provides the same family of ribbon toggle commands for the containers' body padding rather than
 * their header padding. The base class derives a uniform ThicknessInfo from the digits in the
 * subclass's ContainerPaddings member name. When the UI is refreshed, the button shows as checked
 * if the returned container's Padding matches that value. Running the command pushes the number to
 * every selected container. Subclasses differ only in their command id and enum member.
 */
using System.Text.RegularExpressions;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Localization;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public abstract class DiagramContainerPaddingBaseCommand : XtraDiagramCommand<ContainerPaddings> {
		public DiagramContainerPaddingBaseCommand(DiagramControl control, DiagramCommandId commandId)
			: base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// Only Padding is compared here, so a container whose header padding differs still
			// counts as matching.
			IDiagramContainer item = DiagramControlActions.GetFirstItemIfAllValuesEqual<IDiagramContainer>(Diagram, (x, y) => x.Padding == y.Padding );
			// Checked requires three things: container tools are visible, a container came back,
			// and its padding equals this command's value. A null item leaves the button
			// unchecked.
			CommandsHelper.UpdateBooleanUIState(this, state, IsEnabled && item != null && item.Padding == GetPadding());
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// The whole padding value is sent as one number, taken from Left, because GetPadding
			// builds it from a single parsed integer.
			CommandsHelper.ForceExecuteBooleanCommand(this, state, value => { DiagramControlActions.SetSelectedContainersPadding(Diagram, GetPadding().Left); });
		}
		protected override bool IsEnabled { get { return Diagram.IsContainerToolsVisible; } }
		ThicknessInfo GetPadding() {
			// For example, P8 gives the name "P8", the regex match gives "8", and the result is a
			// ThicknessInfo built from 8. A member name without digits makes int.Parse throw.
			return new ThicknessInfo(int.Parse(new Regex(@"[0-9]+", RegexOptions.IgnoreCase).Match(GetCommandParameter().ToString()).Value));
		}
	}
	/// <summary>
	/// P0 yields 0, so this command checks against, and applies, zero padding.
	/// </summary>
	public class DiagramContainerPadding_P0Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P0Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P0) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P0 ;
		}
	}
	public class DiagramContainerPadding_P4Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P4Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P4) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P4;
		}
	}
	public class DiagramContainerPadding_P8Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P8Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P8) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P8;
		}
	}
	public class DiagramContainerPadding_P12Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P12Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P12) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P12;
		}
	}
	public class DiagramContainerPadding_P16Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P16Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P16) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P16;
		}
	}
	public class DiagramContainerPadding_P24Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P24Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P24) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P24;
		}
	}
	public class DiagramContainerPadding_P32Command : DiagramContainerPaddingBaseCommand {
		public DiagramContainerPadding_P32Command(DiagramControl control) : base(control, DiagramCommandId.ContainerPadding_P32) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P32;
		}
	}
}
