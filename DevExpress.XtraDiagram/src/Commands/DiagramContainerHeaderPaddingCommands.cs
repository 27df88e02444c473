/*
 * Defines ribbon toggle commands that each set the header padding of the selected diagram
 * containers to one fixed size. The abstract base does all the work. Each subclass only returns
 * one ContainerPaddings member, and the base reads the number from that member's name to get the
 * padding. Refreshing the UI compares that padding with the containers' current header padding to
 * decide whether the button shows as checked. Executing writes the number to the selected
 * containers. Every command is enabled only while the diagram's container tools are visible.
 */
using System.Text.RegularExpressions;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Localization;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public abstract class DiagramContainerHeaderPaddingBaseCommand : XtraDiagramCommand<ContainerPaddings> {
		public DiagramContainerHeaderPaddingBaseCommand(DiagramControl control, DiagramCommandId commandId)
			: base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The helper is given an equality test on HeaderPadding, so any container it returns
			// is compared by that property alone. A null result leaves the button unchecked.
			IDiagramContainer item = DiagramControlActions.GetFirstItemIfAllValuesEqual<IDiagramContainer>(Diagram, (x, y) => x.HeaderPadding == y.HeaderPadding);
			// The button shows as checked only when the command is enabled, a container was
			// returned, and its header padding equals this command's padding, for example 16 for
			// the P16 command.
			CommandsHelper.UpdateBooleanUIState(this, state, IsEnabled && item != null && item.HeaderPadding == GetPadding());
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// GetPadding builds the ThicknessInfo from a single number, so its Left side carries
			// that whole value. That value is what gets applied to the selected containers.
			CommandsHelper.ForceExecuteBooleanCommand(this, state, value => { DiagramControlActions.SetSelectedContainersHeaderPadding(Diagram, GetPadding().Left); });
		}
		/// <summary>
		/// This flag gates both the checked state above and the base command's enabling, so the
		/// buttons go inert whenever container tools are hidden.
		/// </summary>
		protected override bool IsEnabled { get { return Diagram.IsContainerToolsVisible; } }
		ThicknessInfo GetPadding() {
			// The enum member's name is turned into a number. For example, P24 gives the name
			// "P24", the regex match gives "24", and int.Parse gives 24. A member name with no
			// digits would give an empty match, and int.Parse throws on that.
			return new ThicknessInfo(int.Parse(new Regex(@"[0-9]+", RegexOptions.IgnoreCase).Match(GetCommandParameter().ToString()).Value));
		}
	}
	/// <summary>
	/// Each subclass pairs one command id with the matching ContainerPaddings member. A new size
	/// needs a member whose name contains its number.
	/// </summary>
	public class DiagramContainerHeaderPadding_P0Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P0Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P0) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P0;
		}
	}
	public class DiagramContainerHeaderPadding_P4Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P4Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P4) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P4;
		}
	}
	public class DiagramContainerHeaderPadding_P8Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P8Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P8) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P8;
		}
	}
	public class DiagramContainerHeaderPadding_P12Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P12Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P12) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P12;
		}
	}
	public class DiagramContainerHeaderPadding_P16Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P16Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P16) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P16;
		}
	}
	public class DiagramContainerHeaderPadding_P24Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P24Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P24) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P24;
		}
	}
	public class DiagramContainerHeaderPadding_P32Command : DiagramContainerHeaderPaddingBaseCommand {
		public DiagramContainerHeaderPadding_P32Command(DiagramControl control) : base(control, DiagramCommandId.ContainerHeaderPadding_P32) { }
		protected override ContainerPaddings GetCommandParameter() {
			return ContainerPaddings.P32;
		}
	}
}
