/*
 * Exposes diagram control operations as commands that bar and gallery items can bind to, one class
 * per DiagramCommandId. Each constructor passes the control, a core command from
 * DiagramCommandsBase and an id to its base class; classes that add nothing else rely entirely on
 * that core command and on the base class behavior. Boolean commands report and change a single
 * flag through the GetValue/SetValue pair. Gallery commands copy the current value into the UI
 * state on update and send the chosen value back on execution. Generic commands share one core
 * command per layout or connector family and differ only in the fixed parameter returned by
 * GetCommandParameter.
 */
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Commands;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Utils.WXPainter;
using DevExpress.XtraDiagram.Bars;
using DevExpress.Diagram.Core.Print;
using DevExpress.XtraDiagram.Printing;
using DevExpress.Diagram.Core.Native;
using DevExpress.Utils.Commands;
namespace DevExpress.XtraDiagram.Commands {
	/// <summary>
	/// Keeps a theme gallery in step with the "Theme" entry of the diagram's RootToolsModel. The
	/// update path reads that entry and the execute path hands the same key to CommandsHelper, so
	/// the two string keys must stay identical or the gallery would show one value and write
	/// another.
	/// </summary>
	public class DiagramThemesCommand : SimpleXtraDiagramCommand {
		public DiagramThemesCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.Themes) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// The as-cast means any state that is not a DiagramTheme gallery state gets only the
			// base update and no current-item sync.
			GalleryItemValueChangeItemUIState<DiagramTheme> value = state as GalleryItemValueChangeItemUIState<DiagramTheme>;
			// The model entry is read with an as-cast to DiagramTheme, so a missing or differently
			// typed entry reaches the gallery item conversion as null rather than throwing an
			// InvalidCastException.
			if(value != null)
				value.CurrentItem = (DiagramGalleryItem<DiagramTheme>)(Diagram.RootToolsModel["Theme"] as DiagramTheme);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			// The base execution runs before the model is written, so any base-level handling of
			// the state happens first.
			base.ForceExecuteInternal(state);
			CommandsHelper.ForceExecuteForRootToolsModel<DiagramTheme>(this, state, "Theme");
		}
	}
	/// <summary>
	/// Reads and writes OptionsBehavior.SnapToItems through the control's Diagram property, not
	/// through the diagram argument that both overrides receive.
	/// </summary>
	public class DiagramSnapToItemsCommand : BooleanXtraDiagramCommand {
		public DiagramSnapToItemsCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.SnapToItems) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return Diagram.OptionsBehavior.SnapToItems;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			Diagram.OptionsBehavior.SnapToItems = value;
		}
	}
	/// <summary>
	/// Same pattern as SnapToItems but bound to OptionsBehavior.SnapToGrid, so the checked state
	/// always mirrors that option.
	/// </summary>
	public class DiagramSnapToGridCommand : BooleanXtraDiagramCommand {
		public DiagramSnapToGridCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.SnapToGrid) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return Diagram.OptionsBehavior.SnapToGrid;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			Diagram.OptionsBehavior.SnapToGrid = value;
		}
	}
	/// <summary>
	/// Built on EmptyCommand with no overrides, so its behavior comes only from
	/// SimpleXtraDiagramCommand and the ReLayout id.
	/// </summary>
	public class DiagramReLayoutCommand : SimpleXtraDiagramCommand {
		public DiagramReLayoutCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ReLayout) { }
	}
	public class DiagramChangeConnectorTypeCommand : SimpleXtraDiagramCommand {
		public DiagramChangeConnectorTypeCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ChangeConnectorType) { }
	}
	public class DiagramReLayoutPartsCommand : SimpleXtraDiagramCommand {
		public DiagramReLayoutPartsCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ReLayoutParts) { }
	}
	/// <summary>
	/// Unlike the snap commands, this one and the next two act on the IDiagramControl argument,
	/// toggling one display property each.
	/// </summary>
	public class DiagramShowRulersCommand : BooleanXtraDiagramCommand {
		public DiagramShowRulersCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ShowRulers) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ShowRulers;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			diagram.ShowRulers = value;
		}
	}
	public class DiagramShowGridCommand : BooleanXtraDiagramCommand {
		public DiagramShowGridCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ShowGrid) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ShowGrid;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			diagram.ShowGrid = value;
		}
	}
	public class DiagramShowPageBreaksCommand : BooleanXtraDiagramCommand {
		public DiagramShowPageBreaksCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ShowPageBreaks) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ShowPageBreaks;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			diagram.ShowPageBreaks = value;
		}
	}
	/// <summary>
	/// Another EmptyCommand-based command with no overrides; the Panes id is its only
	/// distinguishing data.
	/// </summary>
	public class DiagramPanesCommand : SimpleXtraDiagramCommand {
		public DiagramPanesCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.Panes) { }
	}
	/// <summary>
	/// Forwards to the core FitToPageCommand; the next class does the same with FitToWidthCommand.
	/// </summary>
	public class DiagramFitToPageCommand : SimpleXtraDiagramCommand {
		public DiagramFitToPageCommand(DiagramControl control) : base(control, DiagramCommandsBase.FitToPageCommand, DiagramCommandId.FitToPage) { }
	}
	public class DiagramFitToWidthCommand : SimpleXtraDiagramCommand {
		public DiagramFitToWidthCommand(DiagramControl control) : base(control, DiagramCommandsBase.FitToWidthCommand, DiagramCommandId.FitToWidth) { }
	}
	/// <summary>
	/// Built on EmptyCommand, so execution does its work itself: after the base step it runs the
	/// core BringToFrontCommand through the diagram's command set.
	/// </summary>
	public class DiagramImageToolsBringToFrontContainerCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsBringToFrontContainerCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsBringToFrontContainer) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			Diagram.Commands().Execute(DiagramCommandsBase.BringToFrontCommand);
		}
	}
	/// <summary>
	/// Mirrors the bring-to-front container command, running the core SendToBackCommand after the
	/// base execution.
	/// </summary>
	public class DiagramImageToolsSendToBackContainerCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsSendToBackContainerCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsSendToBackContainer) { }
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			Diagram.Commands().Execute(DiagramCommandsBase.SendToBackCommand);
		}
	}
	public class DiagramImageToolsRotateCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsRotateCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsRotate) { }
	}
	public class DiagramImageToolsStretchModeCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsStretchModeCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsStretchMode) { }
	}
	public class DiagramImageToolsSetImageScaleCommand : SimpleXtraDiagramCommand {
		public DiagramImageToolsSetImageScaleCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ImageToolsSetImageScale) { }
	}
	/// <summary>
	/// Forwards to the core ResetSelectedImagesCommand; the next class forwards to LoadImageCommand
	/// in the same way.
	/// </summary>
	public class DiagramResetSelectedImagesCommand : SimpleXtraDiagramCommand {
		public DiagramResetSelectedImagesCommand(DiagramControl control) : base(control, DiagramCommandsBase.ResetSelectedImagesCommand, DiagramCommandId.ResetSelectedImages) { }
	}
	public class DiagramLoadImageCommand : SimpleXtraDiagramCommand {
		public DiagramLoadImageCommand(DiagramControl control) : base(control, DiagramCommandsBase.LoadImageCommand, DiagramCommandId.LoadImage) { }
	}
	public class DiagramContainerPaddingCommand : SimpleXtraDiagramCommand {
		public DiagramContainerPaddingCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ContainerPadding) { }
	}
	public class DiagramContainerHeaderPaddingCommand : SimpleXtraDiagramCommand {
		public DiagramContainerHeaderPaddingCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ContainerHeaderPadding) { }
	}
	/// <summary>
	/// Shows the shape shared by the relevant containers in a gallery and applies a picked shape to
	/// the selected containers. It is enabled only while the diagram reports its container tools as
	/// visible.
	/// </summary>
	public class DiagramContainerStylesCommand : SimpleXtraDiagramCommand {
		public DiagramContainerStylesCommand(DiagramControl control) : base(control, DiagramCommandsBase.EmptyCommand, DiagramCommandId.ContainerStyles) { }
		protected override void UpdateUIStateCoreInternal(ICommandUIState state) {
			base.UpdateUIStateCoreInternal(state);
			// Returning early for non-gallery states leaves them with just the base update.
			GalleryItemValueChangeItemUIState<ContainerShapeDescription> value = state as GalleryItemValueChangeItemUIState<ContainerShapeDescription>;
			if(value == null)
				return;
			// The lambda compares containers by their Shape. When the helper returns null, the
			// gallery's current item is set to null; when it returns a container, that container's
			// Shape becomes the current item.
			IDiagramContainer container = Diagram.GetFirstItemIfAllValuesEqual<IDiagramContainer>((x, y) => x.Shape == y.Shape);
			value.CurrentItem = (DiagramGalleryItem<ContainerShapeDescription>)(container == null ? null : container.Shape);
		}
		protected override void ForceExecuteInternal(ICommandUIState state) {
			base.ForceExecuteInternal(state);
			// This execution path requires the state to implement IValueBasedCommandUIState of
			// ContainerShapeDescription. The as-cast yields null otherwise, and value.Value would
			// then throw a NullReferenceException.
			var value = state as IValueBasedCommandUIState<ContainerShapeDescription>;
			// The chosen shape is passed as the parameter of SetSelectedContainersShapeCommand, so
			// the selection, not the gallery, decides which containers change.
			Diagram.Commands().Execute(DiagramCommandsBase.SetSelectedContainersShapeCommand, value.Value);
		}
		/// <summary>
		/// Ties availability to IsContainerToolsVisible; the header command below uses the same
		/// rule.
		/// </summary>
		protected override bool IsEnabled {
			get {
				return this.Diagram.IsContainerToolsVisible;
			}
		}
	}
	/// <summary>
	/// Checked state for the container header toggle, backed by the core ShowContainerHeaderCommand
	/// passed to the base; the SetValue override is empty.
	/// </summary>
	public class DiagramShowContainerHeaderCommand : BooleanXtraDiagramCommand {
		public DiagramShowContainerHeaderCommand(DiagramControl control) : base(control, DiagramCommandsBase.ShowContainerHeaderCommand, DiagramCommandId.ShowContainerHeader) { }
		protected override bool GetValue(IDiagramControl diagram) {
			// The result is true only when three conditions hold: the command is enabled, the
			// helper returns a container when comparing ShowHeader values, and that container's
			// ShowHeader is true. For example, when container tools are hidden the result is false
			// even if a header is shown. The helper call still runs first because it comes before
			// the return.
			IDiagramContainer container = Diagram.GetFirstItemIfAllValuesEqual<IDiagramContainer>((x, y) => x.ShowHeader == y.ShowHeader);
			return IsEnabled && container != null && container.ShowHeader;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) { }
		protected override bool IsEnabled {
			get {
				return this.Diagram.IsContainerToolsVisible;
			}
		}
	}
	/// <summary>
	/// Checked when the active tool's ToolId equals the rectangle tool's ToolId. Setting true makes
	/// the rectangle tool active, while setting false does nothing, so a tool is left only by
	/// choosing another one. The ellipse, right-triangle and hexagon commands below follow the same
	/// rule.
	/// </summary>
	public class DiagramSelectRectangleToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectRectangleToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectRectangleToolCommand, DiagramCommandId.SelectRectangleTool) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ActiveTool.ToolId == diagram.RectangleTool.ToolId;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			if(value)
				diagram.ActiveTool = diagram.RectangleTool;
		}
	}
	public class DiagramSelectEllipseToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectEllipseToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectEllipseToolCommand, DiagramCommandId.SelectEllipseTool) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ActiveTool.ToolId == diagram.EllipseTool.ToolId;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			if(value)
				diagram.ActiveTool = diagram.EllipseTool;
		}
	}
	public class DiagramSelectRightTriangleToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectRightTriangleToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectRightTriangleToolCommand, DiagramCommandId.SelectRightTriangleTool) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ActiveTool.ToolId == diagram.RightTriangleTool.ToolId;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			if(value)
				diagram.ActiveTool = diagram.RightTriangleTool;
		}
	}
	public class DiagramSelectHexagonToolCommand : BooleanXtraDiagramCommand {
		public DiagramSelectHexagonToolCommand(DiagramControl control) : base(control, DiagramCommandsBase.SelectHexagonToolCommand, DiagramCommandId.SelectHexagonTool) { }
		protected override bool GetValue(IDiagramControl diagram) {
			return diagram.ActiveTool.ToolId == diagram.HexagonTool.ToolId;
		}
		protected override void SetValue(IDiagramControl diagram, bool value) {
			if(value)
				diagram.ActiveTool = diagram.HexagonTool;
		}
	}
	/// <summary>
	/// Forwards to the core BringForwardCommand; the send-backward and fit-to-drawing commands
	/// below forward in the same way.
	/// </summary>
	public class DiagramBringForwardCommand : SimpleXtraDiagramCommand {
		public DiagramBringForwardCommand(DiagramControl control) : base(control, DiagramCommandsBase.BringForwardCommand, DiagramCommandId.BringForward) { }
	}
	public class DiagramSendBackwardCommand : SimpleXtraDiagramCommand {
		public DiagramSendBackwardCommand(DiagramControl control) : base(control, DiagramCommandsBase.SendBackwardCommand, DiagramCommandId.SendBackward) { }
	}
	public class DiagramFitToDrawingCommand : SimpleXtraDiagramCommand {
		public DiagramFitToDrawingCommand(DiagramControl control) : base(control, DiagramCommandsBase.FitToDrawingCommand, DiagramCommandId.FitToDrawing) { }
	}
	#region Set Page Parameters
	/// <summary>
	/// Fixes the core SetPageParametersCommand for all subclasses, which choose only the id and the
	/// PageSetupTabs parameter.
	/// </summary>
	public abstract class DiagramSetPageParametersBaseCommand : XtraDiagramCommand<PageSetupTabs> {
		public DiagramSetPageParametersBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.SetPageParametersCommand, commandId) { }
	}
	public class DiagramSetPageParameters_PageSizeCommand : DiagramSetPageParametersBaseCommand {
		public DiagramSetPageParameters_PageSizeCommand(DiagramControl control) : base(control, DiagramCommandId.SetPageParameters_PageSize) { }
		/// <summary>
		/// Supplies PageSettings as the parameter passed with SetPageParametersCommand for the
		/// page-size id.
		/// </summary>
		protected override PageSetupTabs GetCommandParameter() {
			return PageSetupTabs.PageSettings;
		}
	}
	#endregion
	#region Tree Layout Commands
	/// <summary>
	/// All four tree layout commands share TreeLayoutCommand and differ only in their id and the
	/// Direction each returns. For example, the Down command runs TreeLayoutCommand with
	/// Direction.Down.
	/// </summary>
	public abstract class DiagramTreeLayoutBaseCommand : XtraDiagramCommand<Direction> {
		public DiagramTreeLayoutBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.TreeLayoutCommand, commandId) { }
	}
	public class DiagramTreeLayout_DownCommand : DiagramTreeLayoutBaseCommand {
		public DiagramTreeLayout_DownCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayout_Down) { }
		protected override Direction GetCommandParameter() {
			return Direction.Down;
		}
	}
	public class DiagramTreeLayout_UpCommand : DiagramTreeLayoutBaseCommand {
		public DiagramTreeLayout_UpCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayout_Up) { }
		protected override Direction GetCommandParameter() {
			return Direction.Up;
		}
	}
	public class DiagramTreeLayout_RightCommand : DiagramTreeLayoutBaseCommand {
		public DiagramTreeLayout_RightCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayout_Right) { }
		protected override Direction GetCommandParameter() {
			return Direction.Right;
		}
	}
	public class DiagramTreeLayout_LeftCommand : DiagramTreeLayoutBaseCommand {
		public DiagramTreeLayout_LeftCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayout_Left) { }
		protected override Direction GetCommandParameter() {
			return Direction.Left;
		}
	}
	/// <summary>
	/// Tip-over tree layout commands share TipOverTreeLayoutCommand and pass a TipOverDirection;
	/// the two subclasses return LeftToRight and RightToLeft.
	/// </summary>
	public abstract class DiagramTipOverTreeLayoutBaseCommand : XtraDiagramCommand<TipOverDirection> {
		public DiagramTipOverTreeLayoutBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.TipOverTreeLayoutCommand, commandId) { }
	}
	public class DiagramTipOverTreeLayout_LeftToRightCommand : DiagramTipOverTreeLayoutBaseCommand {
		public DiagramTipOverTreeLayout_LeftToRightCommand(DiagramControl control) : base(control, DiagramCommandId.TipOverTreeLayout_LeftToRight) { }
		protected override TipOverDirection GetCommandParameter() {
			return TipOverDirection.LeftToRight;
		}
	}
	public class DiagramTipOverTreeLayout_RightToLeftCommand : DiagramTipOverTreeLayoutBaseCommand {
		public DiagramTipOverTreeLayout_RightToLeftCommand(DiagramControl control) : base(control, DiagramCommandId.TipOverTreeLayout_RightToLeft) { }
		protected override TipOverDirection GetCommandParameter() {
			return TipOverDirection.RightToLeft;
		}
	}
	#endregion
	#region Sugiyama Layout Commands
	/// <summary>
	/// Sugiyama layout commands reuse the same Direction values as the tree layout family but are
	/// bound to SugiyamaLayoutCommand, so the same direction yields a different layout algorithm.
	/// </summary>
	public abstract class DiagramSugiyamaLayoutBaseCommand : XtraDiagramCommand<Direction> {
		public DiagramSugiyamaLayoutBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.SugiyamaLayoutCommand, commandId) { }
	}
	public class DiagramSugiyamaLayout_DownCommand : DiagramSugiyamaLayoutBaseCommand {
		public DiagramSugiyamaLayout_DownCommand(DiagramControl control) : base(control, DiagramCommandId.SugiyamaLayout_Down) { }
		protected override Direction GetCommandParameter() {
			return Direction.Down;
		}
	}
	public class DiagramSugiyamaLayout_UpCommand : DiagramSugiyamaLayoutBaseCommand {
		public DiagramSugiyamaLayout_UpCommand(DiagramControl control) : base(control, DiagramCommandId.SugiyamaLayout_Up) { }
		protected override Direction GetCommandParameter() {
			return Direction.Up;
		}
	}
	public class DiagramSugiyamaLayout_RightCommand : DiagramSugiyamaLayoutBaseCommand {
		public DiagramSugiyamaLayout_RightCommand(DiagramControl control) : base(control, DiagramCommandId.SugiyamaLayout_Right) { }
		protected override Direction GetCommandParameter() {
			return Direction.Right;
		}
	}
	public class DiagramSugiyamaLayout_LeftCommand : DiagramSugiyamaLayoutBaseCommand {
		public DiagramSugiyamaLayout_LeftCommand(DiagramControl control) : base(control, DiagramCommandId.SugiyamaLayout_Left) { }
		protected override Direction GetCommandParameter() {
			return Direction.Left;
		}
	}
	#endregion
	/// <summary>
	/// Takes no parameter: it forwards directly to the core CircularLayoutCommand.
	/// </summary>
	public class DiagramCircularLayoutCommand : SimpleXtraDiagramCommand {
		public DiagramCircularLayoutCommand(DiagramControl control) : base(control, DiagramCommandsBase.CircularLayoutCommand, DiagramCommandId.CircularLayout) { }
	}
	#region Behavior Commands
	/// <summary>
	/// Each connector-type command passes one ConnectorType value to ChangeConnectorTypeCommand.
	/// This differs from the parameterless DiagramChangeConnectorTypeCommand above, which is built
	/// on EmptyCommand.
	/// </summary>
	public abstract class DiagramChangeConnectorTypeBaseCommand : XtraDiagramCommand<ConnectorType> {
		public DiagramChangeConnectorTypeBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.ChangeConnectorTypeCommand, commandId) { }
	}
	public class DiagramChangeConnectorType_RightAngleCommand : DiagramChangeConnectorTypeBaseCommand {
		public DiagramChangeConnectorType_RightAngleCommand(DiagramControl control) : base(control, DiagramCommandId.ChangeConnectorType_RightAngle) { }
		protected override ConnectorType GetCommandParameter() {
			return ConnectorType.RightAngle;
		}
	}
	public class DiagramChangeConnectorType_CurvedCommand : DiagramChangeConnectorTypeBaseCommand {
		public DiagramChangeConnectorType_CurvedCommand(DiagramControl control) : base(control, DiagramCommandId.ChangeConnectorType_Curved) { }
		protected override ConnectorType GetCommandParameter() {
			return ConnectorType.Curved;
		}
	}
	public class DiagramChangeConnectorType_StraightCommand : DiagramChangeConnectorTypeBaseCommand {
		public DiagramChangeConnectorType_StraightCommand(DiagramControl control) : base(control, DiagramCommandId.ChangeConnectorType_Straight) { }
		protected override ConnectorType GetCommandParameter() {
			return ConnectorType.Straight;
		}
	}
	#endregion
	#region Tree Layout For Subordinates Commands
	/// <summary>
	/// Subordinate tree layouts take a LayoutDirection rather than the Direction used by the plain
	/// tree layouts. Each of the four subclasses returns one of TopToBottom, BottomToTop,
	/// LeftToRight and RightToLeft with TreeLayoutForSubordinatesCommand.
	/// </summary>
	public abstract class DiagramTreeLayoutForSubordinatesBaseCommand : XtraDiagramCommand<LayoutDirection> {
		public DiagramTreeLayoutForSubordinatesBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.TreeLayoutForSubordinatesCommand, commandId) { }
	}
	public class DiagramTreeLayoutForSubordinates_TopToBottomCommand : DiagramTreeLayoutForSubordinatesBaseCommand {
		public DiagramTreeLayoutForSubordinates_TopToBottomCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayoutForSubordinates_TopToBottom) { }
		protected override LayoutDirection GetCommandParameter() {
			return LayoutDirection.TopToBottom;
		}
	}
	public class DiagramTreeLayoutForSubordinates_BottomToTopCommand : DiagramTreeLayoutForSubordinatesBaseCommand {
		public DiagramTreeLayoutForSubordinates_BottomToTopCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayoutForSubordinates_BottomToTop) { }
		protected override LayoutDirection GetCommandParameter() {
			return LayoutDirection.BottomToTop;
		}
	}
	public class DiagramTreeLayoutForSubordinates_LeftToRightCommand : DiagramTreeLayoutForSubordinatesBaseCommand {
		public DiagramTreeLayoutForSubordinates_LeftToRightCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayoutForSubordinates_LeftToRight) { }
		protected override LayoutDirection GetCommandParameter() {
			return LayoutDirection.LeftToRight;
		}
	}
	public class DiagramTreeLayoutForSubordinates_RightToLeftCommand : DiagramTreeLayoutForSubordinatesBaseCommand {
		public DiagramTreeLayoutForSubordinates_RightToLeftCommand(DiagramControl control) : base(control, DiagramCommandId.TreeLayoutForSubordinates_RightToLeft) { }
		protected override LayoutDirection GetCommandParameter() {
			return LayoutDirection.RightToLeft;
		}
	}
	#endregion
	#region Tip Over Tree Layout For Subordinates Commands
	/// <summary>
	/// Passes a TipOverDirection to TipOverTreeLayoutForSubordinatesCommand. Its one subclass here
	/// returns LeftToRight.
	/// </summary>
	public abstract class DiagramTipOverTreeLayoutForSubordinatesBaseCommand : XtraDiagramCommand<TipOverDirection> {
		public DiagramTipOverTreeLayoutForSubordinatesBaseCommand(DiagramControl control, DiagramCommandId commandId) : base(control, DiagramCommandsBase.TipOverTreeLayoutForSubordinatesCommand, commandId) { }
	}
	public class DiagramTipOverTreeLayoutForSubordinates_LeftToRightCommand : DiagramTipOverTreeLayoutForSubordinatesBaseCommand {
		public DiagramTipOverTreeLayoutForSubordinates_LeftToRightCommand(DiagramControl control) : base(control, DiagramCommandId.TipOverTreeLayoutForSubordinates_LeftToRight) { }
		protected override TipOverDirection GetCommandParameter() {
			return TipOverDirection.LeftToRight;
		}
	}
	#endregion
}
