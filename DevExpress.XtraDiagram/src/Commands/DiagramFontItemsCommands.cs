/*
 * Defines the ribbon and bar commands for the font and text colour of the selected diagram items.
 * For font family, font size and foreground colour, each UpdateUIStateCoreInternal reads the
 * primary selection's actual appearance to show the current value. Each ForceExecuteInternal
 * passes a property name and a value converter to
 * CommandsHelper.ForceExecuteForSelectionToolsModel. The bold, italic, underline and strikethrough
 * toggles and the increase and decrease commands go through core diagram commands passed to the
 * base constructor. The toggles only derive their checked state from the primary selection's font
 * style.
 */
using System.Drawing;
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.Diagram.Core.Commands.Native;
using DevExpress.Diagram.Core.Native;

namespace DevExpress.XtraDiagram.Commands {
	/// <summary>
	/// Editable font family command. It has no core command of its own, so the value is read here
	/// and applied through the selection tools model.
	/// </summary>
	public class DiagramFontFamilyCommand : SimpleXtraDiagramCommand {
		public DiagramFontFamilyCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.FontFamily) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			var fontFamilyState = state as IValueBasedCommandUIState<string>;
			if(fontFamilyState != null) {
				var item = Diagram.PrimarySelection;
				// With a primary selection, this shows that item's font name. Otherwise it shows
				// the theme's font family name, or the name of AppearanceObject.DefaultFont when
				// that chain yields null.
				if(item != null) fontFamilyState.Value = item.GetActualAppearance().Font.Name;
				else fontFamilyState.Value = Diagram.OptionsView.Theme.With(x => x.FontSettings.FontFamily.Name) ?? DevExpress.Utils.AppearanceObject.DefaultFont.Name;
			}
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// The converter wraps the chosen family name in a FontFamilyInfo before it is applied
			// under the "FontFamily" property.
			CommandsHelper.ForceExecuteForSelectionToolsModel<string>(this, state, "FontFamily", value => new FontFamilyInfo(value));
		}
		/// <summary>
		/// Enabled only while the diagram has a selection, which is the set that ForceExecute
		/// writes to.
		/// </summary>
		protected override bool IsEnabled { get { return Diagram.ContainsSelection(); } }
	}
	public class DiagramFontSizeCommand : SimpleXtraDiagramCommand {
		public DiagramFontSizeCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.FontSize) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			var fontSizeState = state as IValueBasedCommandUIState<int?>;
			if(fontSizeState != null) {
				var item = Diagram.PrimarySelection;
				// The editor value is twice the point size, truncated to an int; for example,
				// 10.5pt gives 21 and 11pt gives 22. With no primary selection the state value is
				// left as it was.
				if(item != null) fontSizeState.Value = (int)(item.GetActualAppearance().Font.SizeInPoints * 2);
			}
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
            // This reverses the doubling from UpdateUIStateCoreInternal: 21 becomes 10.5 and 22
            // becomes 11. A null value stays null.
            CommandsHelper.ForceExecuteForSelectionToolsModel<int?>(this, state, "FontSize", value => value != null ? (double?) value / 2 : default(double?));
		}
		protected override bool IsEnabled { get { return Diagram.ContainsSelection(); } }
	}
	public class DiagramIncreaseFontSizeCommand : SimpleXtraDiagramCommand {
		public DiagramIncreaseFontSizeCommand(DiagramControl control) : base(control, DiagramCommandsBase.IncreaseFontSizeCommand, DiagramCommandId.IncreaseFontSize) { }
	}
	public class DiagramDecreaseFontSizeCommand : SimpleXtraDiagramCommand {
		public DiagramDecreaseFontSizeCommand(DiagramControl control) : base(control, DiagramCommandsBase.DecreaseFontSizeCommand, DiagramCommandId.DecreaseFontSize) { }
	}
	public class DiagramToggleFontBoldCommand : BooleanXtraDiagramCommand {
		public DiagramToggleFontBoldCommand(DiagramControl control) : base(control, DiagramCommandsBase.ToggleFontBoldCommand, DiagramCommandId.ToggleFontBold) { }
		/// <summary>
		/// This is false when there is no primary selection; otherwise it tests the Bold flag of
		/// the primary selection's actual font style. The italic, underline and strikethrough
		/// toggles below follow the same pattern.
		/// </summary>
		protected override bool GetValue(IDiagramControl diagram) { return diagram.PrimarySelection != null && Diagram.PrimarySelection.GetActualAppearance().Font.Style.HasFlag(FontStyle.Bold); }
		protected override void SetValue(IDiagramControl diagram, bool value) { }
	}
	public class DiagramToggleFontItalicCommand : BooleanXtraDiagramCommand {
		public DiagramToggleFontItalicCommand(DiagramControl control) : base(control, DiagramCommandsBase.ToggleFontItalicCommand, DiagramCommandId.ToggleFontItalic) { }
		protected override bool GetValue(IDiagramControl diagram) { return diagram.PrimarySelection != null && Diagram.PrimarySelection.GetActualAppearance().Font.Style.HasFlag(FontStyle.Italic); }
		protected override void SetValue(IDiagramControl diagram, bool value) { }
	}
	public class DiagramToggleFontUnderlineCommand : BooleanXtraDiagramCommand {
		public DiagramToggleFontUnderlineCommand(DiagramControl control) : base(control, DiagramCommandsBase.ToggleFontUnderlineCommand, DiagramCommandId.ToggleFontUnderline) { }
		protected override bool GetValue(IDiagramControl diagram) { return diagram.PrimarySelection != null && Diagram.PrimarySelection.GetActualAppearance().Font.Style.HasFlag(FontStyle.Underline); }
		protected override void SetValue(IDiagramControl diagram, bool value) { }
	}
	public class DiagramToggleFontStrikethroughCommand : BooleanXtraDiagramCommand {
		public DiagramToggleFontStrikethroughCommand(DiagramControl control) : base(control, DiagramCommandsBase.ToggleFontStrikethroughCommand, DiagramCommandId.ToggleFontStrikethrough) { }
		/// <summary>
		/// The strikethrough toggle maps to the FontStyle.Strikeout flag.
		/// </summary>
		protected override bool GetValue(IDiagramControl diagram) { return diagram.PrimarySelection != null && Diagram.PrimarySelection.GetActualAppearance().Font.Style.HasFlag(FontStyle.Strikeout); }
		protected override void SetValue(IDiagramControl diagram, bool value) { }
	}
	public class DiagramForegroundColorCommand : SimpleXtraDiagramCommand {
		public DiagramForegroundColorCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ForegroundColor) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The displayed colour comes from the actual ForeColor, and the theme colour id from
			// ForegroundId.
			CommandsHelper.UpdateColorUIState(this, state, item => item.GetActualAppearance().ForeColor, item => item.ForegroundId);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// The drop-down state becomes an edit unit that carries both ForegroundIdProperty and
			// ForegroundProperty, so a value can target either the theme colour id or the explicit
			// colour.
			CommandsHelper.ForceExecuteForSelectionToolsModel<DiagramCommandColorBarDropDownItem.CommandState>(this, state, "ForegroundColor", value => CommandsHelper.CreateEditUnit(value, DiagramItemEditUnit.ForegroundIdProperty, DiagramItemEditUnit.ForegroundProperty));
		}
		protected override bool IsEnabled { get { return Diagram.ContainsSelection(); } }
	}
}
