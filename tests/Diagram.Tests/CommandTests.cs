/*
 * Tests the diagram commands: the UI state they report (checked, enabled, visible) and what
 * executing them changes on the control or the selected items. It also checks the string ids and
 * captions they expose, and the parameter check in their constructor. State runs UpdateUIState
 * into a fresh DefaultCommandUIState. WithSelected adds the items to a new control and selects
 * them, for commands that act on the selection.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Diagram.Core;
using DevExpress.Diagram.Core.Layout;
using DevExpress.Diagram.Core.Localization;
using DevExpress.Utils.Commands;
using DevExpress.XtraDiagram;
using DevExpress.XtraDiagram.Bars;
using DevExpress.XtraDiagram.Commands;
using Xunit;

public class CommandTests {
	static DefaultCommandUIState State(DevExpress.Utils.Commands.Command command) { var s = new DefaultCommandUIState(); command.UpdateUIState(s); return s; }
	static DiagramControl WithSelected(params DiagramItem[] items) {
		var d = new DiagramControl();
		foreach(var i in items) d.Items.Add(i);
		d.SelectItems(items);
		return d;
	}
	[Fact]
	public void ShowGridCommandMirrorsAndTogglesTheOption() {
		var d = new DiagramControl();
		var command = new DiagramShowGridCommand(d);
		// The grid is shown by default, so the command reads checked; Execute toggles the option
		// and the state follows it.
		Assert.True(State(command).Checked);
		command.Execute();
		Assert.False(d.OptionsView.ShowGrid);
		Assert.False(State(command).Checked);
	}
	[Fact]
	public void CommandIdsNameTheirStrings() {
		var d = new DiagramControl();
		Assert.Equal(DiagramControlStringId.ShowGrid, new DiagramShowGridCommand(d).MenuCaptionStringId);
		Assert.Equal(DiagramControlStringId.ShowGridDescription, new DiagramShowGridCommand(d).DescriptionStringId);
		Assert.Equal(DiagramControlStringId.DiagramCommand_Undo, new DiagramUndoCommand(d).MenuCaptionStringId);
		Assert.Equal(DiagramControlStringId.DiagramCommand_SelectTool_PointerTool, new DiagramSelectPointerToolCommand(d).MenuCaptionStringId);
		// This command has no description, so an empty string comes back, not null.
		Assert.Equal(string.Empty, new DiagramShowPageBreaksCommand(d).Description);
		Assert.Equal(DiagramCommandId.FitToPage, new DiagramFitToPageCommand(d).Id);
	}
	class WrongParameterCommand : XtraDiagramCommand<double> {
		public WrongParameterCommand(DiagramControl d) : base(d, DiagramCommandsBase.UndoCommand, DiagramCommandId.Undo) { }
		protected override double GetCommandParameter() { return 0; }
	}
	[Fact]
	public void ParameterCommandsTakeOnlyTheEmptyCommandWithoutAParameterCommand() {
		Assert.Throws<ArgumentException>(() => new WrongParameterCommand(new DiagramControl()));
		// Parameterised commands expose their fixed argument.
		Assert.Equal(Direction.Up, new DiagramTreeLayout_UpCommand(new DiagramControl()).CommandParameter);
		Assert.Equal(TipOverDirection.RightToLeft, new DiagramTipOverTreeLayoutForSubordinates_RightToLeftCommand(new DiagramControl()).CommandParameter);
	}
	[Fact]
	public void EnabledStatesFollowTheDiagram() {
		var d = new DiagramControl();
		// Undo is enabled on a new diagram. Load image, tree layout and the shapes panel are
		// disabled.
		Assert.True(State(new DiagramUndoCommand(d)).Enabled);
		Assert.False(State(new DiagramLoadImageCommand(d)).Enabled);
		Assert.False(State(new DiagramTreeLayoutForSubordinates_LeftToRightCommand(d)).Enabled);
		Assert.False(State(new DiagramShapesPanelCommand(d)).Enabled);
		// The properties panel command becomes enabled once a PropertyGrid control is set, and
		// executing it shows the grid.
		d.PropertyGrid = new Control();
		var panel = new DiagramPropertiesPanelCommand(d);
		Assert.True(State(panel).Enabled);
		panel.Execute();
		Assert.True(d.IsPropertyGridVisible);
	}
	[Fact]
	public void ParameterCommandsRunThroughTheCommandManager() {
		var shape = new DiagramShape(BasicShapes.Rectangle, 0, 0, 50, 50, "A");
		var connector = new DiagramConnector(ConnectorType.RightAngle);
		var d = WithSelected(shape, connector);
		new DiagramRotate_Right90Command(d).Execute();
		// Clockwise on the screen is a positive angle, as with Graphics.RotateTransform.
		Assert.Equal(90f, shape.Angle);
		// The connector type change applies to the selected connector.
		new DiagramChangeConnectorType_CurvedCommand(d).Execute();
		Assert.Equal(ConnectorType.Curved, connector.Type);
		// The BMP export command records BMP24 as the last export format.
		new DiagramExportDiagram_BMPCommand(d).Execute();
		Assert.Equal(DiagramExportFormat.BMP24, d.LastExportFormat);
	}
	[Fact]
	public void PageOrientationSwapsTheSidesOnlyOnChange() {
		var d = new DiagramControl();
		var horizontal = new DiagramPageOrientation_HorizontalCommand(d);
		var vertical = new DiagramPageOrientation_VerticalCommand(d);
		Assert.True(State(horizontal).Checked);
		Assert.False(State(vertical).Checked);
		// After ForceExecute with a null state the page is 1056×816, which is Letter's 11 × 8.5
		// inches at 96 pixels per inch.
		vertical.ForceExecute(null);
		Assert.Equal(new SizeF(1056, 816), d.OptionsView.PageSize);
		// The first Execute gives the upright 816×1056.
		vertical.Execute();
		Assert.Equal(new SizeF(816, 1056), d.OptionsView.PageSize);
		// A second Execute changes nothing because the page is already vertical.
		vertical.Execute();
		Assert.Equal(new SizeF(816, 1056), d.OptionsView.PageSize);
	}
	[Fact]
	public void PageSizeKeepsTheOrientationAndChecksTheMatchingKind() {
		var d = new DiagramControl();
		var letter = new DiagramPageSize_LetterCommand(d);
		var a4 = new DiagramPageSize_A4Command(d);
		Assert.True(State(letter).Checked);
		// Captions are HTML-style: the bold paper name, a line break, then the size in inches.
		Assert.Equal("<b>Letter</b><br>8.5\" x 11\"", letter.MenuCaption);
		Assert.Equal("<b>B4 (ISO)</b><br>9.84\" x 13.9\"", new DiagramPageSize_B4Command(d).MenuCaption);
		a4.Execute();
		// A4 is applied in landscape, as 1122×794, matching the earlier orientation. A4 then reads
		// checked and Letter unchecked.
		Assert.Equal(new SizeF(1122, 794), d.OptionsView.PageSize);
		Assert.True(State(a4).Checked);
		Assert.False(State(letter).Checked);
		// A custom 500×500 page matches no paper kind.
		d.OptionsView.PageSize = new SizeF(500, 500);
		Assert.False(State(letter).Checked);
	}
	[Fact]
	public void ContainerPaddingPresetsCheckAndApplyTheirValue() {
		var container = new DiagramContainer(new RectangleF(0, 0, 100, 100)) { Padding = new Padding(8), HeaderPadding = new Padding(4) };
		var d = WithSelected(container);
		// Padding 8 and header padding 4 check exactly the presets with those values.
		Assert.True(State(new DiagramContainerPadding_P8Command(d)).Checked);
		Assert.False(State(new DiagramContainerPadding_P4Command(d)).Checked);
		Assert.True(State(new DiagramContainerHeaderPadding_P4Command(d)).Checked);
		// Both presets apply to the selected container.
		new DiagramContainerPadding_P16Command(d).Execute();
		new DiagramContainerHeaderPadding_P32Command(d).Execute();
		Assert.Equal(new Padding(16), container.Padding);
		Assert.Equal(new Padding(32), container.HeaderPadding);
		d.ClearSelection();
		var none = State(new DiagramContainerPadding_P16Command(d));
		// With nothing selected the preset is neither enabled nor checked.
		Assert.False(none.Enabled || none.Checked);
	}
	[Fact]
	public void FontSizeIsDoubledAndStylesAreRead() {
		var shape = new DiagramShape(BasicShapes.Rectangle, 0, 0, 50, 50, "A");
		shape.Appearance.Font = new Font("Arial", 10.5f, FontStyle.Bold);
		var d = WithSelected(shape);
		var size = new DefaultValueBasedCommandUIState<int?>();
		new DiagramFontSizeCommand(d).UpdateUIState(size);
		// A 10.5 pt font reports 21, twice the point size, so half points stay whole numbers.
		Assert.Equal(21, size.Value);
		// Bold reads checked because the font was created bold.
		Assert.True(State(new DiagramToggleFontBoldCommand(d)).Checked);
		Assert.False(State(new DiagramToggleFontItalicCommand(d)).Checked);
		d.ClearSelection();
		size.Value = 7;
		// With no selection the update leaves the previous value 7 untouched and disables the
		// state.
		new DiagramFontSizeCommand(d).UpdateUIState(size);
		Assert.Equal(7, size.Value);
		Assert.False(size.Enabled);
	}
	[Fact]
	public void ZoomEditorValueCaptionAndExecution() {
		var d = new DiagramControl();
		d.OptionsView.ZoomFactor = 1.5f;
		var command = new DiagramStatusBarZoomEditorCommand(d);
		var state = new DiagramCommandStatusBarZoomEditorBarEditItem.DiagramZoomCommandUIState();
		command.UpdateUIState(state);
		// Zoom factor 1.5 shows as the caption "150".
		Assert.Equal("150", state.Caption);
		// The editor value is the zoom factor mapped through ZoomHelper.LinearizeZoomFactor, not
		// the percentage.
		Assert.Equal(d.Controller.ZoomHelper.LinearizeZoomFactor(1.5), state.Value);
		// An editor value of 100 maps back to a zoom factor of 2.
		command.ForceExecute(new DefaultValueBasedCommandUIState<int> { Value = 100 });
		Assert.Equal(2f, d.OptionsView.ZoomFactor);
	}
	[Fact]
	public void ImageToolsScaleAndStretchTheSelectedImages() {
		var bitmap = new Bitmap(40, 20);
		// At 96 dpi the 40×20 bitmap has that same logical size, so scale 2 gives 80×40.
		bitmap.SetResolution(96, 96);
		var image = new DiagramImage { Image = bitmap };
		var d = WithSelected(image);
		var scale = new DiagramImageToolsSetImageScale_2Command(d);
		Assert.False(State(scale).Checked);
		scale.Execute();
		Assert.Equal(new SizeF(80, 40), image.ActualSize);
		Assert.True(State(scale).Checked);
		var uniform = new DiagramSetSelectedImagesStretchMode_UniformCommand(d);
		Assert.False(State(uniform).Checked);
		uniform.Execute();
		Assert.Equal(StretchMode.Uniform, image.StretchMode);
		Assert.True(State(uniform).Checked);
		// The image tools category is visible while an image is selected.
		Assert.True(State(new DiagramImageToolsPageCategoryCommand(d)).Visible);
	}
	[Fact]
	public void ToolCommandsSelectTheirToolAndIgnoreUnchecking() {
		var d = new DiagramControl();
		var rectangle = new DiagramSelectRectangleToolCommand(d);
		rectangle.Execute();
		Assert.Same(d.OptionsBehavior.RectangleTool, d.OptionsBehavior.ActiveTool);
		// A second execute keeps the rectangle tool, so unchecking is ignored.
		rectangle.Execute();
		Assert.Same(d.OptionsBehavior.RectangleTool, d.OptionsBehavior.ActiveTool);
		Assert.False(State(new DiagramSelectPointerToolCommand(d)).Checked);
		new DiagramSelectPointerToolCommand(d).Execute();
		// The pointer command selects DiagramController.DefaultTool.
		Assert.Same(DiagramController.DefaultTool, d.OptionsBehavior.ActiveTool);
		// Snap to grid is on by default, so executing the command turns it off.
		new DiagramSnapToGridCommand(d).Execute();
		Assert.False(d.OptionsBehavior.SnapToGrid);
	}
}
