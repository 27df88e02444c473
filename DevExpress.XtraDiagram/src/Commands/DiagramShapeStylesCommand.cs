/*
 * Drives the shape style gallery. It disables the gallery under the NoTheme theme and highlights
 * the primary selection's theme style. It applies the picked style id to the selected items
 * through DiagramControlActions.SetSelectedItemsStyle.
 */
using DevExpress.Utils.Commands;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Native;
using DevExpress.XtraDiagram.Bars;

namespace DevExpress.XtraDiagram.Commands {
	public class DiagramShapeStylesCommand : SimpleXtraDiagramCommand {
		public DiagramShapeStylesCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ShapeStyles) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The check compares references, so only that exact NoTheme instance disables the
			// gallery.
			state.Enabled &= !object.ReferenceEquals(Diagram.OptionsView.Theme, DiagramThemes.NoTheme);
			var galleryState = state as GalleryItemValueChangeItemUIState<DiagramItemStyleId>;
			if(galleryState == null || Diagram.PrimarySelection == null) return;
			// An item without a ThemeStyleId shows DiagramItemStyleId.DefaultStyleId as the
			// current gallery entry.
			galleryState.CurrentItem = (DiagramGalleryItem<DiagramItemStyleId>)(Diagram.PrimarySelection.ThemeStyleId ?? DiagramItemStyleId.DefaultStyleId);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			DiagramControlActions.SetSelectedItemsStyle(Diagram, state.EditValue as DiagramItemStyleId);
		}
		/// <summary>
		/// The command is available whenever a selection tools model exists, even if nothing is
		/// selected.
		/// </summary>
		protected override bool IsEnabled { get { return Diagram.SelectionToolsModel != null; } }
	}
}
