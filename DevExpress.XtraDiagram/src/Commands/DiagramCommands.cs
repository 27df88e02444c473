/*
 * Binds the diagram control's toolbar and ribbon items to diagram operations, with one small
 * command class per item. Each concrete class passes a command id, and usually a core diagram
 * command, to its base. Parameterized classes supply a fixed value through GetCommandParameter,
 * such as a rotation angle, export format, paper kind or image scale. Classes built on the empty
 * command do their own work in ForceExecuteInternal, often by reading and writing the PageSize and
 * CanvasSizeMode keys of the diagram's root tools model. UpdateUIStateCoreInternal works the other
 * way: it derives checked state, a zoom value or a caption from the diagram, so a group of sibling
 * commands acts as a set of options where the one matching the diagram shows checked.
 */
using System;
using System.Linq;
using System.Windows;
using System.Drawing.Printing;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
using DevExpress.Utils.Menu;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Extensions;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	/// <summary>
	/// Fixes the tip-over direction at RightToLeft; everything else, including the core command it
	/// runs, comes from the shared base class.
	/// </summary>
	public class DiagramTipOverTreeLayoutForSubordinates_RightToLeftCommand : DiagramTipOverTreeLayoutForSubordinatesBaseCommand {
		public DiagramTipOverTreeLayoutForSubordinates_RightToLeftCommand(DiagramControl control) : base(control, DiagramCommandId.TipOverTreeLayoutForSubordinates_RightToLeft) { }
		protected override TipOverDirection GetCommandParameter() {
			return TipOverDirection.RightToLeft;
		}
	}
	/// <summary>
	/// Toggles the shapes panel by mapping the boolean command state onto the control's
	/// IsToolboxVisible. It is built on the empty command, so the get and set overrides below are
	/// its whole behavior.
	/// </summary>
	public class DiagramShapesPanelCommand : BooleanXtraDiagramCommand {
		public DiagramShapesPanelCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ShapesPanel) { }
		/// <summary>
		/// The diagram argument is not used here; the value always comes from this command's own
		/// Diagram.
		/// </summary>
		protected override bool GetValue(IDiagramControl diagram) {
			return Diagram.IsToolboxVisible;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			Diagram.IsToolboxVisible = value;
		}
		/// <summary>
		/// The command is enabled only while a toolbox is attached to the control.
		/// </summary>
		protected override bool IsEnabled { 
			get { return Diagram.Toolbox != null; }
		}
	}
	/// <summary>
	/// Follows the shapes panel pattern for the property grid: visibility comes from
	/// IsPropertyGridVisible, and the item is enabled only while a PropertyGrid is attached.
	/// </summary>
	public class DiagramPropertiesPanelCommand : BooleanXtraDiagramCommand {
		public DiagramPropertiesPanelCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.PropertiesPanel) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return Diagram.IsPropertyGridVisible;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			Diagram.IsPropertyGridVisible = value;
		}
		protected override bool IsEnabled {
			get { return Diagram.PropertyGrid != null; }
		}
	}
	/// <summary>
	/// Rotation commands share the core rotate command; each subclass only supplies the angle in
	/// degrees as its parameter.
	/// </summary>
	public abstract class DiagramRotateBaseCommand : XtraDiagramCommand<double> {
		public DiagramRotateBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.RotateCommand, commandId) { }
	}
	public class DiagramRotate_Right90Command : DiagramRotateBaseCommand {
		public DiagramRotate_Right90Command(DiagramControl control) : base(control, DiagramCommandId.Rotate_Right90) { }
		protected override double GetCommandParameter() {
			// A positive angle turns the selection clockwise. The Left90 command uses the negative
			// value for the other direction.
			return 90d;
		}
	}
	public class DiagramRotate_Left90Command : DiagramRotateBaseCommand {
		public DiagramRotate_Left90Command(DiagramControl control) : base(control, DiagramCommandId.Rotate_Left90) { }
		protected override double GetCommandParameter() {
			return -90d;
		}
	}
	/// <summary>
	/// Flip commands run the core flip-image command with the ImageFlipMode that each subclass
	/// returns.
	/// </summary>
	public abstract class DiagramFlipImageBaseCommand : XtraDiagramCommand<ImageFlipMode> {
		public DiagramFlipImageBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.FlipImageCommand, commandId) { }
	}
	public class DiagramFlipImage_VerticalCommand : DiagramFlipImageBaseCommand {
		public DiagramFlipImage_VerticalCommand(DiagramControl control) : base(control, DiagramCommandId.FlipImage_Vertical) { }
		protected override ImageFlipMode GetCommandParameter() {
			return ImageFlipMode.Vertical;
		}
	}
	public class DiagramFlipImage_HorizontalCommand : DiagramFlipImageBaseCommand {
		public DiagramFlipImage_HorizontalCommand(DiagramControl control) : base(control, DiagramCommandId.FlipImage_Horizontal) { }
		protected override ImageFlipMode GetCommandParameter() {
			return ImageFlipMode.Horizontal;
		}
	}
	/// <summary>
	/// Base for the stretch-mode options. Besides running the core command with the subclass's
	/// mode, it marks the item checked according to whether the helper reports that mode applied to
	/// the selected images.
	/// </summary>
	public abstract class DiagramSetSelectedImagesStretchModeBaseCommand : XtraDiagramCommand<StretchMode> {
		public DiagramSetSelectedImagesStretchModeBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.SetSelectedImagesStretchModeCommand, commandId) { }
		protected override void UpdateUIStateCoreInternal(DevExpress.Utils.Commands.ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The lambda captures this command, so each subclass compares its own mode against
			// each image's StretchMode.
			state.Checked = DiagramControlActions.IsValueAppliedForSelectedItems<IDiagramImage>(Diagram, x => x.StretchMode == GetCommandParameter());
		}
	}
	public class DiagramSetSelectedImagesStretchMode_StretchCommand : DiagramSetSelectedImagesStretchModeBaseCommand {
		public DiagramSetSelectedImagesStretchMode_StretchCommand(DiagramControl control) : base(control, DiagramCommandId.SetSelectedImagesStretchMode_Stretch) { }
		protected override StretchMode GetCommandParameter() {
			return StretchMode.Stretch;
		}
	}
	public class DiagramSetSelectedImagesStretchMode_UniformCommand : DiagramSetSelectedImagesStretchModeBaseCommand {
		public DiagramSetSelectedImagesStretchMode_UniformCommand(DiagramControl control) : base(control, DiagramCommandId.SetSelectedImagesStretchMode_Uniform) { }
		protected override StretchMode GetCommandParameter() {
			return StretchMode.Uniform;
		}
	}
	public class DiagramSetSelectedImagesStretchMode_UniformToFillCommand : DiagramSetSelectedImagesStretchModeBaseCommand {
		public DiagramSetSelectedImagesStretchMode_UniformToFillCommand(DiagramControl control) : base(control, DiagramCommandId.SetSelectedImagesStretchMode_UniformToFill) { }
		protected override StretchMode GetCommandParameter() {
			return StretchMode.UniformToFill;
		}
	}
	/// <summary>
	/// Save, undo, redo, new, open, save-as and print preview each only pair a core diagram command
	/// with their command id; the base does the rest.
	/// </summary>
	public class DiagramSaveFileCommand : SimpleXtraDiagramCommand {
		public DiagramSaveFileCommand(DiagramControl control) : base(control, DiagramCommandsBase.SaveFileCommand, DiagramCommandId.SaveFile) { }
	}
	public class DiagramUndoCommand : SimpleXtraDiagramCommand {
		public DiagramUndoCommand(DiagramControl control) : base(control, DiagramCommandsBase.UndoCommand, DiagramCommandId.Undo) { }
	}
	public class DiagramRedoCommand : SimpleXtraDiagramCommand {
		public DiagramRedoCommand(DiagramControl control) : base(control, DiagramCommandsBase.RedoCommand, DiagramCommandId.Redo) { }
	}
	public class DiagramNewFileCommand : SimpleXtraDiagramCommand {
		public DiagramNewFileCommand(DiagramControl control) : base(control, DiagramCommandsBase.NewFileCommand, DiagramCommandId.NewFile) { }
	}
	public class DiagramOpenFileCommand : SimpleXtraDiagramCommand {
		public DiagramOpenFileCommand(DiagramControl control) : base(control, DiagramCommandsBase.OpenFileCommand, DiagramCommandId.OpenFile) { }
	}
	public class DiagramSaveFileAsCommand : SimpleXtraDiagramCommand {
		public DiagramSaveFileAsCommand(DiagramControl control) : base(control, DiagramCommandsBase.SaveFileAsCommand, DiagramCommandId.SaveFileAs) { }
	}
	public class DiagramShowPrintPreviewCommand : SimpleXtraDiagramCommand {
		public DiagramShowPrintPreviewCommand(DiagramControl control) : base(control, DiagramCommandsBase.ShowPrintPreviewCommand, DiagramCommandId.ShowPrintPreview) { }
	}
	/// <summary>
	/// Built on the empty command rather than a core print command. After the base step runs, it
	/// opens the print dialog directly.
	/// </summary>
	public class DiagramPrintMenuCommand : SimpleXtraDiagramCommand {
		public DiagramPrintMenuCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.PrintMenu) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			Diagram.ShowPrintDialog();
		}
	}
	/// <summary>
	/// Exports with PNG fixed as the format. It calls the control directly, while the per-format
	/// export commands below go through the core export command.
	/// </summary>
	public class DiagramExportAsCommand : SimpleXtraDiagramCommand {
		public DiagramExportAsCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ExportAs) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			Diagram.ExportDiagram(DiagramExportFormat.PNG);
		}
	}
	public class DiagramPrintCommand : SimpleXtraDiagramCommand {
		public DiagramPrintCommand(DiagramControl control) : base(control, DiagramCommandsBase.PrintCommand, DiagramCommandId.Print) { }
	}
	public class DiagramQuickPrintCommand : SimpleXtraDiagramCommand {
		public DiagramQuickPrintCommand(DiagramControl control) : base(control, DiagramCommandsBase.QuickPrintCommand, DiagramCommandId.QuickPrint) { }
	}
	/// <summary>
	/// Per-format export commands share the core export command and differ only in the
	/// DiagramExportFormat they return.
	/// </summary>
	public abstract class DiagramExportDiagramBaseCommand : XtraDiagramCommand<DiagramExportFormat> {
		public DiagramExportDiagramBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.ExportDiagramCommand, commandId) { }
	}
	public class DiagramExportDiagram_PNGCommand : DiagramExportDiagramBaseCommand {
		public DiagramExportDiagram_PNGCommand(DiagramControl control) : base(control, DiagramCommandId.ExportDiagram_PNG) { }
		protected override DiagramExportFormat GetCommandParameter() {
			return DiagramExportFormat.PNG;
		}
	}
	public class DiagramExportDiagram_JPEGCommand : DiagramExportDiagramBaseCommand {
		public DiagramExportDiagram_JPEGCommand(DiagramControl control) : base(control, DiagramCommandId.ExportDiagram_JPEG) { }
		protected override DiagramExportFormat GetCommandParameter() {
			return DiagramExportFormat.JPEG;
		}
	}
	public class DiagramExportDiagram_BMPCommand : DiagramExportDiagramBaseCommand {
		public DiagramExportDiagram_BMPCommand(DiagramControl control) : base(control, DiagramCommandId.ExportDiagram_BMP) { }
		/// <summary>
		/// The BMP item maps to the 24-bit BMP format value.
		/// </summary>
		protected override DiagramExportFormat GetCommandParameter() {
			return DiagramExportFormat.BMP24;
		}
	}
	public class DiagramExportDiagram_GIFCommand : DiagramExportDiagramBaseCommand {
		public DiagramExportDiagram_GIFCommand(DiagramControl control) : base(control, DiagramCommandId.ExportDiagram_GIF) { }
		protected override DiagramExportFormat GetCommandParameter() {
			return DiagramExportFormat.GIF;
		}
	}
	/// <summary>
	/// Two-way bridge between the status bar zoom editor and the diagram's ZoomFactor:
	/// UpdateUIStateCoreInternal pushes the current zoom into the editor, and ForceExecuteInternal
	/// reads the editor's value back.
	/// </summary>
	public class DiagramStatusBarZoomEditorCommand : SimpleXtraDiagramCommand {
		public DiagramStatusBarZoomEditorCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.StatusBarZoomEditor) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// States that carry no integer value keep only what the base set.
			var uiValueBased = state as IValueBasedCommandUIState<int>;
			if (uiValueBased != null) {
				// The zoom factor is not linear, so it is mapped through the zoom helper into the
				// integer scale the editor uses. The caption still shows the real factor as a
				// rounded percent. For example, 1.255 and 1.245 both show as 125: in binary they
				// fall just below 125.5 and just above 124.5 once multiplied by 100.
				int newValue = Diagram.Controller.ZoomHelper.LinearizeZoomFactor(Diagram.Controller.Diagram.ZoomFactor);
				uiValueBased.Value = newValue;
				// Only the zoom editor's own state type has a caption; other value-based states
				// get just the integer value.
				var zoomUIState = state as DiagramCommandStatusBarZoomEditorBarEditItem.DiagramZoomCommandUIState;
				if(zoomUIState != null) {
					// Multiplying by 100 turns the factor into a percent, so a ZoomFactor of 1.5
					// shows as 150, whatever the linearized editor value is.
					zoomUIState.Caption = ((int)Math.Round(Diagram.Controller.Diagram.ZoomFactor * 100d)).ToString();
				}
			}
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// Execution tests for the concrete DefaultValueBasedCommandUIState<int>, a narrower
			// type than the interface checked in the update path. Any other state gets only the
			// base step.
			var uiValueBased = state as DefaultValueBasedCommandUIState<int>;
			if (uiValueBased != null) {
				// The editor's integer goes back through the zoom helper into a factor, the
				// opposite direction of the update path, before it is assigned to the diagram.
				double newValue = Diagram.Controller.ZoomHelper.DelinearizeZoomFactor(uiValueBased.Value);
				Diagram.Controller.Diagram.ZoomFactor = newValue;
			}
		}
	}
	/// <summary>
	/// Orientation commands keep no state of their own. They read and write the PageSize entry of
	/// the root tools model and derive orientation from the page's width and height.
	/// </summary>
	public abstract class DiagramPageOrientationBaseCommand : XtraDiagramCommand<OrientationKind> {
		public DiagramPageOrientationBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// Without a UI state only the base step runs, and the page is left unchanged.
			if (state != null)
				SetDiagramOrientation(CommandParameter);
		}
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The two orientation subclasses map to the two values GetDiagramOrientation can
			// return, so exactly one of them shows checked at any time.
			CommandsHelper.UpdateBooleanUIState(this, state, GetDiagramOrientation() == CommandParameter);
		}
		Size GetDiagramPageSize() {
			// The entry is unboxed directly, so a missing or differently typed PageSize value
			// makes this cast throw.
			return (Size)Diagram.RootToolsModel["PageSize"];
		}
		protected virtual OrientationKind GetDiagramOrientation() {
			var size = GetDiagramPageSize();
			// Because the comparison is >=, a square page counts as Portrait.
			return size.Width >= size.Height ? OrientationKind.Portrait : OrientationKind.Landscape;
		}
		protected virtual void SetDiagramOrientation(OrientationKind newOrientation) {
			var currentOrientation = GetDiagramOrientation();
			// Changing orientation only swaps width and height, so 850 by 1100 becomes 1100 by 850
			// and the page area is kept. A square page swaps to itself, so asking it for Landscape
			// writes the same size, and the page is still reported as Portrait.
			if (currentOrientation != newOrientation) {
				var size = GetDiagramPageSize();
				Diagram.RootToolsModel["PageSize"] = new Size(size.Height, size.Width);
			}
		}
	}
	/// <summary>
	/// The Horizontal item selects Portrait, which GetDiagramOrientation returns when the page is
	/// at least as wide as it is tall.
	/// </summary>
	public class DiagramPageOrientation_HorizontalCommand : DiagramPageOrientationBaseCommand {
		public DiagramPageOrientation_HorizontalCommand(DiagramControl control) : base(control, DiagramCommandId.PageOrientation_Horizontal) { }
		protected override OrientationKind GetCommandParameter() {
			return OrientationKind.Portrait;
		}
	}
	/// <summary>
	/// The Vertical item selects Landscape, which is returned when the page is taller than it is
	/// wide.
	/// </summary>
	public class DiagramPageOrientation_VerticalCommand : DiagramPageOrientationBaseCommand {
		public DiagramPageOrientation_VerticalCommand(DiagramControl control) : base(control, DiagramCommandId.PageOrientation_Vertical) { }
		protected override OrientationKind GetCommandParameter() {
			return OrientationKind.Landscape;
		}
	}
	/// <summary>
	/// Page size commands also work on the PageSize entry. Each subclass names a PaperKind, the
	/// current kind is derived from the stored size, and setting a kind writes that paper's pixel
	/// size back.
	/// </summary>
	public abstract class DiagramPageSizeBaseCommand : XtraDiagramCommand<PaperKind> {
		/// <summary>
		/// Caches the menu caption once it has been built.
		/// </summary>
		string menuCaptionCore;
		public DiagramPageSizeBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		public override string MenuCaption {
			get {
				// An empty string counts as not built yet, so the caption is built on first read
				// and reused afterwards while the result is non-empty.
				if(string.IsNullOrEmpty(menuCaptionCore)) {
					// The paper kind's enum name is followed by whatever
					// PaperSizeCalculator.GetForcedKindsPrefix returns for it, formatted through "
					// {0}".
					string prefix = string.Format("{0}{1}", CommandParameter.ToString(), PaperSizeCalculator.GetForcedKindsPrefix(CommandParameter, " {0}"));
					// The caption is markup: the name in bold, a line break, then the inches
					// string that PaperSizeTable holds for this kind. The table is indexed
					// directly by the paper kind.
					menuCaptionCore = string.Format("<b>{0}</b><br>{1}", prefix, PaperSizeCalculator.PaperSizeTable[CommandParameter].InchesSizeString);
				}
				return menuCaptionCore;
			}
		}
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// GetDiagramPaperKind returns a nullable value, so when the stored size matches no
			// known kind, no page size item is checked.
			CommandsHelper.UpdateBooleanUIState(this, state, GetDiagramPaperKind() == CommandParameter);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			if (state != null)
				SetDiagramPaperKind(CommandParameter);
		}
		Size GetDiagramPageSize() {
			return (Size)Diagram.RootToolsModel["PageSize"];
		}
		protected virtual PaperKind? GetDiagramPaperKind() {
			var size = GetDiagramPageSize();
			// Width and height are sorted into smaller then larger before the lookup, so both
			// orientations resolve to the same kind. For example, 1100 by 850 and 850 by 1100 are
			// both looked up as 850 by 1100.
			return PaperSizeCalculator.CalculatePaperKind(new Size(Math.Min(size.Width, size.Height), Math.Max(size.Width, size.Height)));
		}
		/// <summary>
		/// Uses the same width-versus-height rule as the orientation commands; SetDiagramPaperKind
		/// uses it to decide whether the new size is swapped.
		/// </summary>
		protected virtual OrientationKind GetDiagramOrientation() {
			var size = GetDiagramPageSize();
			return size.Width >= size.Height ? OrientationKind.Portrait : OrientationKind.Landscape;
		}
		protected virtual void SetDiagramPaperKind(PaperKind paperKind) {
			// Setting the kind already in use does nothing. A null current kind, which comes from
			// a size matching no known kind, always differs, so the size is rewritten.
			if(GetDiagramPaperKind() != paperKind) {
				var rawSize = PaperSizeCalculator.GetPixelSize(paperKind);
				var orientation = GetDiagramOrientation();
				// The raw pixel size is stored with its dimensions swapped when the current page
				// counts as Portrait, and as returned otherwise.
				Diagram.RootToolsModel["PageSize"] = orientation == OrientationKind.Portrait ?
					new Size(rawSize.Height, rawSize.Width) : new Size(rawSize.Width, rawSize.Height);
			}
		}
	}
	/// <summary>
	/// Each page size subclass only names its PaperKind; the caption, checked state and resizing
	/// all come from the base.
	/// </summary>
	public class DiagramPageSize_LetterCommand : DiagramPageSizeBaseCommand {
		public DiagramPageSize_LetterCommand(DiagramControl control) : base(control, DiagramCommandId.PageSize_Letter) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.Letter;
		}
	}
	public class DiagramPageSize_TabloidCommand : DiagramPageSizeBaseCommand {
		public DiagramPageSize_TabloidCommand(DiagramControl control) : base(control, DiagramCommandId.PageSize_Tabloid) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.Tabloid;
		}
	}
	public class DiagramPageSize_LegalCommand : DiagramPageSizeBaseCommand {
		public DiagramPageSize_LegalCommand(DiagramControl control) : base(control, DiagramCommandId.PageSize_Legal) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.Legal;
		}
	}
	public class DiagramPageSize_StatementCommand : DiagramPageSizeBaseCommand {
		public DiagramPageSize_StatementCommand(DiagramControl control) : base(control, DiagramCommandId.PageSize_Statement) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.Statement;
		}
	}
	public class DiagramPageSize_ExecutiveCommand : DiagramPageSizeBaseCommand {
		public DiagramPageSize_ExecutiveCommand(DiagramControl control) : base(control, DiagramCommandId.PageSize_Executive) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.Executive;
		}
	}
	public class DiagramPageSize_A3Command : DiagramPageSizeBaseCommand {
		public DiagramPageSize_A3Command(DiagramControl control) : base(control, DiagramCommandId.PageSize_A3) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.A3;
		}
	}
	public class DiagramPageSize_A4Command : DiagramPageSizeBaseCommand {
		public DiagramPageSize_A4Command(DiagramControl control) : base(control, DiagramCommandId.PageSize_A4) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.A4;
		}
	}
	public class DiagramPageSize_A5Command : DiagramPageSizeBaseCommand {
		public DiagramPageSize_A5Command(DiagramControl control) : base(control, DiagramCommandId.PageSize_A5) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.A5;
		}
	}
	public class DiagramPageSize_B4Command : DiagramPageSizeBaseCommand {
		public DiagramPageSize_B4Command(DiagramControl control) : base(control, DiagramCommandId.PageSize_B4) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.B4;
		}
	}
	public class DiagramPageSize_B5Command : DiagramPageSizeBaseCommand {
		public DiagramPageSize_B5Command(DiagramControl control) : base(control, DiagramCommandId.PageSize_B5) { }
		protected override PaperKind GetCommandParameter() {
			return PaperKind.B5;
		}
	}
	/// <summary>
	/// Canvas size commands act on the CanvasSizeMode entry of the root tools model: the item is
	/// checked when the entry equals the subclass's mode, and executing writes that mode.
	/// </summary>
	public abstract class DiagramAutoSizeBaseCommand : XtraDiagramCommand<CanvasSizeMode> {
		public DiagramAutoSizeBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// As with the page commands, a null state runs only the base step.
			if (state != null)
				SetCanvasSizeMode(CommandParameter);
		}
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			CommandsHelper.UpdateBooleanUIState(this, state, GetCanvasSizeMode() == CommandParameter);
		}
		protected virtual CanvasSizeMode GetCanvasSizeMode() {
			// The entry is unboxed directly, so it must hold a CanvasSizeMode.
			return (CanvasSizeMode)Diagram.RootToolsModel["CanvasSizeMode"];
		}
		protected virtual void SetCanvasSizeMode(CanvasSizeMode sizeMode) {
			// The mode is written even when it is already set, since there is no equality check
			// here.
			Diagram.RootToolsModel["CanvasSizeMode"] = sizeMode;
		}
	}
	public class DiagramAutoSize_NoneCommand : DiagramAutoSizeBaseCommand {
		public DiagramAutoSize_NoneCommand(DiagramControl control) : base(control, DiagramCommandId.AutoSize_None) { }
		protected override CanvasSizeMode GetCommandParameter() {
			return CanvasSizeMode.None;
		}
	}
	public class DiagramAutoSize_AutoSizeCommand : DiagramAutoSizeBaseCommand {
		public DiagramAutoSize_AutoSizeCommand(DiagramControl control) : base(control, DiagramCommandId.AutoSize_AutoSize) { }
		protected override CanvasSizeMode GetCommandParameter() {
			return CanvasSizeMode.AutoSize;
		}
	}
	public class DiagramAutoSize_FillCommand : DiagramAutoSizeBaseCommand {
		public DiagramAutoSize_FillCommand(DiagramControl control) : base(control, DiagramCommandId.AutoSize_Fill) { }
		protected override CanvasSizeMode GetCommandParameter() {
			return CanvasSizeMode.Fill;
		}
	}
	/// <summary>
	/// Image scale commands pass their fixed factor to the core SetSelectedImagesScaleCommand
	/// through the diagram's command set. Each is checked when the helper reports that scale
	/// applied to the selected images.
	/// </summary>
	public abstract class DiagramImageToolsSetImageScaleBaseCommand : XtraDiagramCommand<double> {
		public DiagramImageToolsSetImageScaleBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.EmptyCommand, commandId) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			// The base execution step is not called here; the work is entirely this direct
			// execution of the scale command with the subclass's value.
			Diagram.Commands().Execute(DiagramCommandsBase.SetSelectedImagesScaleCommand, GetCommandParameter());
		}
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			state.Checked = DiagramControlActions.IsScaleAppliedForSelectedImages(Diagram, GetCommandParameter());
		}
	}
	/// <summary>
	/// Each subclass supplies one scale factor, from 0.25 up to 2; the base passes it both to the
	/// scale command and to the checked-state test.
	/// </summary>
	public class DiagramImageToolsSetImageScale_0_25Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_0_25Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_0_25) { }
		protected override double GetCommandParameter() {
			return 0.25;
		}
	}
	public class DiagramImageToolsSetImageScale_0_5Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_0_5Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_0_5) { }
		protected override double GetCommandParameter() {
			return 0.5;
		}
	}
	public class DiagramImageToolsSetImageScale_0_75Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_0_75Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_0_75) { }
		protected override double GetCommandParameter() {
			return 0.75;
		}
	}
	public class DiagramImageToolsSetImageScale_1Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_1Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_1) { }
		protected override double GetCommandParameter() {
			return 1d;
		}
	}
	public class DiagramImageToolsSetImageScale_1_5Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_1_5Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_1_5) { }
		protected override double GetCommandParameter() {
			return 1.5;
		}
	}
	public class DiagramImageToolsSetImageScale_2Command : DiagramImageToolsSetImageScaleBaseCommand {
		public DiagramImageToolsSetImageScale_2Command(DiagramControl control) : base(control, DiagramCommandId.ImageToolsSetImageScale_2) { }
		protected override double GetCommandParameter() {
			return 2d;
		}
	}
}
