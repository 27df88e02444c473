/*
 * Wraps core diagram commands as bar commands for a DiagramControl. The base class turns the
 * command id into a command string and hands it, with a prefix, to a LocalizationHelper that
 * supplies the caption and description string ids. The sealed UpdateUIStateCore and ForceExecute
 * call the virtual hooks, so subclasses change behaviour only through those hooks. Enabling comes
 * from IsEnabled when the wrapped command is EmptyCommand and from InternalCanExecute otherwise;
 * subclasses query and run the core command through Diagram.Commands(). The boolean variant
 * mirrors a checked value, and the generic variant carries a parameter fixed at construction.
 */
namespace DevExpress.XtraDiagram.Commands {
	using System;
	using System.Linq;
	using System.Reflection;
	using DevExpress.Diagram.Core;
	using DevExpress.Diagram.Core.Localization;
	using DevExpress.Diagram.Core.Native;
	using DevExpress.XtraDiagram.Bars;
	using DiagramCommand = DevExpress.Diagram.Core.DiagramCommand;
	public abstract class XtraDiagramCommand : Bars.DiagramCommand {
		const string DiagramCommandPrefix = "DiagramCommand_";
		readonly DiagramCommandId id;
		readonly LocalizationHelper localizationHelperCore;
		readonly DiagramCommandBase command;
		public XtraDiagramCommand(DiagramControl diagram, DiagramCommandBase command, DiagramCommandId commandId) : base(diagram) {
			// id is assigned first because ConvertIdToCommandString reads it, and CommandString
			// must exist before the LocalizationHelper is built from it.
			id = commandId;
			CommandString = ConvertIdToCommandString();
			this.command = command;
			// EmptyCommand is given no prefix; every other command gets the DiagramCommandPrefix
			// value.
			string prefix = command == DiagramCommandsBase.EmptyCommand ? string.Empty : DiagramCommandPrefix;
			localizationHelperCore = new LocalizationHelper(prefix, CommandString);
		}
		public override string Description {
			get {
				// An Empty description id yields an empty string instead of the base lookup.
				if(DescriptionStringId == DiagramControlStringId.Empty)
					return string.Empty;
				return base.Description;
			}
		}
		public override DiagramCommandId Id { get { return id; } }
		protected string CommandString { get; private set; }
		public override DiagramControlStringId MenuCaptionStringId { get { return localizationHelperCore.MenuCaptionStringId; } }
		public override DiagramControlStringId DescriptionStringId { get { return localizationHelperCore.DescriptionStringId; } }
		/// <summary>
		/// The seven tool-selection ids map to fixed names, for example SelectPanTool gives
		/// "SelectTool_PanTool". Any other id is matched by reflection against public static
		/// DiagramCommandId fields, and the first matching field's name is returned. If nothing
		/// matches, FirstOrDefault gives null.
		/// </summary>
		string ConvertIdToCommandString() {
			if(Equals(id, DiagramCommandId.SelectPointerTool))
				return "SelectTool_PointerTool";
			if(Equals(id, DiagramCommandId.SelectConnectorTool))
				return "SelectTool_ConnectorTool";
			if(Equals(id, DiagramCommandId.SelectRectangleTool))
				return "SelectTool_RectangleTool";
			if(Equals(id, DiagramCommandId.SelectEllipseTool))
				return "SelectTool_EllipseTool";
			if(Equals(id, DiagramCommandId.SelectRightTriangleTool))
				return "SelectTool_RightTriangleTool";
			if(Equals(id, DiagramCommandId.SelectHexagonTool))
				return "SelectTool_HexagonTool";
			if(Equals(id, DiagramCommandId.SelectPanTool))
				return "SelectTool_PanTool";
			return typeof(DiagramCommandId).GetFields(BindingFlags.Public | BindingFlags.Static)
				.Where(fi => fi.FieldType.Equals(typeof(DiagramCommandId)) && ((DiagramCommandId)fi.GetValue(null)).Equals(id))
				.Select(fi => fi.Name).FirstOrDefault();
		}
		public T GetDiagram<T>() where T : class { return Diagram as T; }
		protected internal DiagramCommandBase Command { get { return command; } }
		/// <summary>
		/// The hook runs after the base update, so whatever it sets on the state is what remains.
		/// </summary>
		protected sealed override void UpdateUIStateCore(DevExpress.Utils.Commands.ICommandUIState state) {
			base.UpdateUIStateCore(state);
			UpdateUIStateCoreInternal(state);
		}
		/// <summary>
		/// The hook runs before the base execution.
		/// </summary>
		public sealed override void ForceExecute(DevExpress.Utils.Commands.ICommandUIState state) {
			ForceExecuteInternal(state);
			base.ForceExecute(state);
		}
		protected virtual void UpdateUIStateCoreInternal(DevExpress.Utils.Commands.ICommandUIState state) {
			state.Enabled = Command == DiagramCommandsBase.EmptyCommand ? IsEnabled : InternalCanExecute();
		}
		protected virtual bool IsEnabled { get { return true; } }
		protected virtual void ForceExecuteInternal(DevExpress.Utils.Commands.ICommandUIState state) { }
		internal virtual bool InternalCanExecute() { return true; }
	}
	public class SimpleXtraDiagramCommand : XtraDiagramCommand {
		public SimpleXtraDiagramCommand(DiagramControl diagram, DiagramCommand command, DiagramCommandId commandId) : base(diagram, command, commandId) { }
		/// <summary>
		/// Hides the base property with a cast; the constructor only accepts a DiagramCommand, so
		/// the cast holds.
		/// </summary>
		new DiagramCommand Command { get { return (DiagramCommand)base.Command; } }
		protected override void ExecuteInternal() {
			this.Diagram.Commands().Execute(Command, null);
		}
		internal override bool InternalCanExecute() {
			return this.Diagram.Commands().CanExecute(Command);
		}
	}
	public abstract class BooleanXtraDiagramCommand : SimpleXtraDiagramCommand {
		protected abstract bool GetValue(IDiagramControl diagram);
		protected abstract void SetValue(IDiagramControl diagram, bool value);
		public BooleanXtraDiagramCommand(DiagramControl diagram, DiagramCommand command, DiagramCommandId commandId) : base(diagram, command, commandId) { }
		/// <summary>
		/// Toggles by writing the inverse of the state's current Checked value; a null state
		/// changes nothing.
		/// </summary>
		protected sealed override void ForceExecuteInternal(DevExpress.Utils.Commands.ICommandUIState state) {
			base.ForceExecuteInternal(state);
			if(state != null)				
				SetValue(Diagram, !state.Checked);
		}
		/// <summary>
		/// Checked is refreshed from the diagram after Enabled has been set.
		/// </summary>
		protected sealed override void UpdateUIStateCoreInternal(DevExpress.Utils.Commands.ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			if(state != null)
				state.Checked = GetValue(Diagram);
		}
	}
	public abstract class XtraDiagramCommand<TParam> : XtraDiagramCommand {
		protected abstract TParam GetCommandParameter();
		/// <summary>
		/// GetCommandParameter is called from this constructor, before any derived constructor body
		/// runs, so overrides cannot rely on fields those bodies set.
		/// </summary>
		public XtraDiagramCommand(DiagramControl diagram, DiagramCommand<TParam> command, DiagramCommandId commandId) : base(diagram, command, commandId) {
			canExecuteInternal = true;
			CommandParameter = GetCommandParameter();
		}
		bool canExecuteInternal = true;
		/// <summary>
		/// Accepts only EmptyCommand and throws ArgumentException otherwise. It clears
		/// canExecuteInternal after the field initializer has set it, so ExecuteInternal does
		/// nothing for such commands.
		/// </summary>
		internal XtraDiagramCommand(DiagramControl diagram, DiagramCommand command, DiagramCommandId commandId) : base(diagram, command, commandId) {
			if(command != DiagramCommandsBase.EmptyCommand)
				throw new ArgumentException("Command not like EmptyCommand!");
			CommandParameter = GetCommandParameter();
			canExecuteInternal = false;
		}
		protected internal TParam CommandParameter { get; private set; }
		protected override void ExecuteInternal() {
			if(canExecuteInternal)
				Diagram.Commands().Execute((DiagramCommand<TParam>)Command, CommandParameter, null);
		}
		/// <summary>
		/// For EmptyCommand instances this is not consulted for enabling, because
		/// UpdateUIStateCoreInternal uses IsEnabled when Command equals EmptyCommand.
		/// </summary>
		internal override bool InternalCanExecute() {
			return Diagram.Commands().CanExecute((DiagramCommand<TParam>)Command, CommandParameter);
		}
	}
}
