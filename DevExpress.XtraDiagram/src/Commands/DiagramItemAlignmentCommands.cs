/*
 * Defines the vertical and horizontal text alignment commands. Each derived class supplies a kind
 * parameter for the core SetVerticalAlignmentCommand or SetHorizontalAlignmentCommand. It also
 * supplies a DefaultValues array of appearance alignments. The base UpdateUIStateCoreInternal
 * passes CommandsHelper.UpdateAlignment a predicate that is true when an item's actual alignment
 * equals any entry in that array. As a result, an item left at Default matches every command whose
 * array lists Default.
 */
using System.Linq;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	/// <summary>
	/// Shared base for the three vertical alignment commands. It fixes the core command and leaves
	/// the parameter and the matching values to subclasses.
	/// </summary>
	public abstract class DiagramSetVerticalAlignmentBaseCommand : XtraDiagramCommand<VerticalAlignmentKind> {
		public DiagramSetVerticalAlignmentBaseCommand(DiagramControl control, DiagramCommandId commandId)
			: base(control, DiagramCommandsBase.SetVerticalAlignmentCommand, commandId) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// For an item whose actual VAlignment is Center, this predicate is true only for the
			// Center command, whose array is { Center, Default }.
			CommandsHelper.UpdateAlignment(this, state, item => DefaultValues.Any(alignment => alignment == item.GetActualAppearance().TextOptions.VAlignment));
		}
		/// <summary>
		/// The base array { Default } is overridden by all three vertical subclasses.
		/// </summary>
		protected virtual DevExpress.Utils.VertAlignment[] DefaultValues { get { return new[] { Utils.VertAlignment.Default }; } }
	}
	public class DiagramSetVerticalAlignment_TopCommand : DiagramSetVerticalAlignmentBaseCommand {
		public DiagramSetVerticalAlignment_TopCommand(DiagramControl control) : base(control, DiagramCommandId.SetVerticalAlignment_Top) { }
		protected override VerticalAlignmentKind GetCommandParameter() { return VerticalAlignmentKind.Top; }
		protected override DevExpress.Utils.VertAlignment[] DefaultValues { get { return new[] { Utils.VertAlignment.Top }; } }
	}
	public class DiagramSetVerticalAlignment_CenterCommand : DiagramSetVerticalAlignmentBaseCommand {
		public DiagramSetVerticalAlignment_CenterCommand(DiagramControl control) : base(control, DiagramCommandId.SetVerticalAlignment_Center) { }
		/// <summary>
		/// The Center button sends VerticalAlignmentKind.Middle to the core command.
		/// </summary>
		protected override VerticalAlignmentKind GetCommandParameter() { return VerticalAlignmentKind.Middle; }
		/// <summary>
		/// Default is listed here, so an item with an unset vertical alignment matches the Center
		/// command.
		/// </summary>
		protected override DevExpress.Utils.VertAlignment[] DefaultValues { get { return new[] { Utils.VertAlignment.Center, Utils.VertAlignment.Default }; } }
	}
	public class DiagramSetVerticalAlignment_BottomCommand : DiagramSetVerticalAlignmentBaseCommand {
		public DiagramSetVerticalAlignment_BottomCommand(DiagramControl control) : base(control, DiagramCommandId.SetVerticalAlignment_Bottom) { }
		protected override VerticalAlignmentKind GetCommandParameter() { return VerticalAlignmentKind.Bottom; }
		protected override DevExpress.Utils.VertAlignment[] DefaultValues { get { return new[] { Utils.VertAlignment.Bottom }; } }
	}
	public abstract class DiagramSetHorizontalAlignmentBaseCommand : XtraDiagramCommand<TextAlignmentKind> {
		public DiagramSetHorizontalAlignmentBaseCommand(DiagramControl control, DiagramCommandId commandId)
			: base(control, DiagramCommandsBase.SetHorizontalAlignmentCommand, commandId) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The same matching as for vertical alignment, applied to the item's actual
			// HAlignment.
			CommandsHelper.UpdateAlignment(this, state, item => DefaultValues.Any(alignment => alignment == item.GetActualAppearance().TextOptions.HAlignment));
		}
		protected virtual DevExpress.Utils.HorzAlignment[] DefaultValues { get { return new[] { Utils.HorzAlignment.Default }; } }
	}
	public class DiagramSetHorizontalAlignment_LeftCommand : DiagramSetHorizontalAlignmentBaseCommand {
		public DiagramSetHorizontalAlignment_LeftCommand(DiagramControl control) : base(control, DiagramCommandId.SetHorizontalAlignment_Left) { }
		protected override TextAlignmentKind GetCommandParameter() { return TextAlignmentKind.Left; }
		/// <summary>
		/// Left corresponds to the Near appearance alignment.
		/// </summary>
		protected override DevExpress.Utils.HorzAlignment[] DefaultValues { get { return new[] { Utils.HorzAlignment.Near }; } }
	}
	public class DiagramSetHorizontalAlignment_CenterCommand : DiagramSetHorizontalAlignmentBaseCommand {
		public DiagramSetHorizontalAlignment_CenterCommand(DiagramControl control) : base(control, DiagramCommandId.SetHorizontalAlignment_Center) { }
		protected override TextAlignmentKind GetCommandParameter() { return TextAlignmentKind.Center; }
		/// <summary>
		/// Both Default and Center are listed, so an item with HAlignment Default matches this
		/// command.
		/// </summary>
		protected override DevExpress.Utils.HorzAlignment[] DefaultValues { get { return new[] { Utils.HorzAlignment.Default, Utils.HorzAlignment.Center }; } }
	}
	public class DiagramSetHorizontalAlignment_RightCommand : DiagramSetHorizontalAlignmentBaseCommand {
		public DiagramSetHorizontalAlignment_RightCommand(DiagramControl control) : base(control, DiagramCommandId.SetHorizontalAlignment_Right) { }
		protected override TextAlignmentKind GetCommandParameter() { return TextAlignmentKind.Right; }
		/// <summary>
		/// Right corresponds to the Far appearance alignment.
		/// </summary>
		protected override DevExpress.Utils.HorzAlignment[] DefaultValues { get { return new[] { Utils.HorzAlignment.Far }; } }
	}
	public class DiagramSetHorizontalAlignment_JustifyCommand : DiagramSetHorizontalAlignmentBaseCommand {
		public DiagramSetHorizontalAlignment_JustifyCommand(DiagramControl control) : base(control, DiagramCommandId.SetHorizontalAlignment_Justify) { }
		/// <summary>
		/// Justify does not override DefaultValues, so it keeps the base { Default }. An item at
		/// Default therefore matches both Center and Justify, and an item set to any other
		/// alignment matches neither.
		/// </summary>
		protected override TextAlignmentKind GetCommandParameter() { return TextAlignmentKind.Justify; }
	}
}
