// Stand-in for the diagram core library (DevExpress.Diagram.Core*) that the diagram part (003) calls:
// items and tools as interfaces, the command set and its manager, layout enums, themes, page sizes.
// These commands stay plain, as they would rebuild the diagram engine: the automatic layouts (tree, Sugiyama,
// tip-over, circular), undo / redo, file open / save, print and page setup.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.Diagram.Core.Native;
using WSize = System.Windows.Size;

namespace DevExpress.Diagram.Core {
	/// <summary>
	/// Imitates the diagram core library: items and the control are interfaces, tools and shapes
	/// are named descriptions, and each command is a name with an optional can-run test and an
	/// action applied to an IDiagramControl, mostly to its selected items, while themes, measure
	/// units, layout enums and a small caption table fill in the rest.
	/// </summary>
	[AttributeUsage(AttributeTargets.All)]
	public class DiagramCategory : Attribute {
		public const string Appearance = "Appearance", Behavior = "Behavior", Content = "Content", Data = "Data", Drawing = "Drawing",
			Interaction = "Interaction", Layout = "Layout", Notifications = "Notifications", View = "View";
		public DiagramCategory() : this(Behavior) { }
		public DiagramCategory(string category) { Category = category; }
		public string Category { get; private set; }
	}
	[AttributeUsage(AttributeTargets.Class)]
	public class ItemContentPropertyAttribute : Attribute {
		public ItemContentPropertyAttribute(string name) { Name = name; }
		public string Name { get; private set; }
	}
	public enum OrientationKind { Horz, Vert, Portrait, Landscape }
	public enum VerticalAlignmentKind { Top, Middle, Bottom }
	public enum HorizontalAlignmentKind { Left, Middle, Right }
	public enum TextAlignmentKind { Left, Center, Right, Justify }
	public enum ImageFlipMode { Default, Horizontal, Vertical, Both }
	public enum StretchMode { Stretch, Uniform, UniformToFill, Fill }
	public enum CanvasSizeMode { None, AutoSize, Fill }
	public enum PropertiesPanelVisibility { Visible, Collapsed, Closed }
	public enum ToolboxVisibility { Closed, Compact, Full }
	public enum ResizingMode { Both, Proportional }
	public enum PointerToolDragMode { Select, Pan }
	public enum DocumentCapability { Default, Enabled, Disabled, Hidden }
	public enum ContainerDragMode { ContentOnly, ByHeader }
	public enum ContainerPaddings { P0, P4, P8, P12, P16, P24, P32 }
	public enum ConnectorType { RightAngle, Curved, Straight }
	public enum DiagramExportFormat { PNG, JPEG, BMP24, GIF }
	public enum LineJumpPlacement { Start, End, None }
	public enum ExceptionMessageOrigin { Open, Save, LoadImage }
	public enum ExceptionMessageAction { ShowMessage, Throw, None }
	public enum ItemsChangedAction { Added, Removed }
	public enum ItemUsage { Diagram, Toolbox, Preview }
	public enum ActionType { Edit, Undo, Redo }
	public enum DiagramLayoutKind { Tree, Sugiyama, Circular, TipOverTree }
	public enum DragDropKeyState { None, LeftMouseButton, ShiftKey = 4, ControlKey = 8 }
	public enum DragDropCursor { Default, Copy, Move, None }
	public enum BindingIndicatorState { Invisible, Visible, Inactive, Active }
	public enum PageSetupTabs { PageSettings, Margins }
	public enum Direction { Down, Up, Right, Left }
	public enum MeasureUnitKind { Pixels, Inches, Millimeters }

	public class MeasureUnit {
		public MeasureUnit(string name, double pixelsPerUnit) { Name = name; PixelsPerUnit = pixelsPerUnit; }
		public string Name { get; private set; }
		public double PixelsPerUnit { get; private set; }
		public override string ToString() { return Name; }
	}
	public static class MeasureUnits {
		public static readonly MeasureUnit Pixels = new MeasureUnit("Pixels", 1), Inches = new MeasureUnit("Inches", 96), Millimeters = new MeasureUnit("Millimeters", 96 / 25.4);
	}
	public class ShapeGeometry { }
	public abstract class ShapeDescriptionBase {
		protected ShapeDescriptionBase(string name) { Name = name; }
		public string Name { get; private set; }
		public override string ToString() { return Name; }
	}
	public class ShapeDescription : ShapeDescriptionBase { public ShapeDescription(string name) : base(name) { } }
	public class ContainerShapeDescription : ShapeDescriptionBase { public ContainerShapeDescription(string name) : base(name) { } }
	public static class StandardContainers {
		public static readonly ContainerShapeDescription Plain = new ContainerShapeDescription("Plain"), Alternating = new ContainerShapeDescription("Alternating"), Span = new ContainerShapeDescription("Span");
	}
	public static class DiagramContainerGalleryRegistrator {
		public static IEnumerable<ContainerShapeDescription> Shapes { get { return new[] { StandardContainers.Plain, StandardContainers.Alternating, StandardContainers.Span }; } }
	}
	public class LineJumpDescription : ShapeDescriptionBase { public LineJumpDescription(string name) : base(name) { } }
	public static class LineJumpDescriptions { public static readonly LineJumpDescription Bow = new LineJumpDescription("Bow"), Gap = new LineJumpDescription("Gap"); }
	public class DiagramPointCollection : List<System.Windows.Point> { public DiagramPointCollection(IEnumerable<System.Windows.Point> points) : base(points) { } }
	public class StencilCollection : List<string> { public StencilCollection() { } public StencilCollection(IEnumerable<string> ids) : base(ids) { } }
	public class DiagramStencilCollection : List<string> { }
	public class FontFamilyInfo { public FontFamilyInfo(string name) { Name = name; } public string Name { get; private set; } }

	public struct ThicknessInfo {
		public ThicknessInfo(double uniform) : this(uniform, uniform, uniform, uniform) { }
		public ThicknessInfo(double left, double top, double right, double bottom) : this() { Left = left; Top = top; Right = right; Bottom = bottom; }
		public double Left { get; private set; }
		public double Top { get; private set; }
		public double Right { get; private set; }
		public double Bottom { get; private set; }
		public static bool operator ==(ThicknessInfo a, ThicknessInfo b) { return a.Equals(b); }
		public static bool operator !=(ThicknessInfo a, ThicknessInfo b) { return !a.Equals(b); }
		public override bool Equals(object obj) { return obj is ThicknessInfo && ((ThicknessInfo)obj).ToString() == ToString(); }
		public override int GetHashCode() { return ToString().GetHashCode(); }
		public override string ToString() { return string.Format("{0},{1},{2},{3}", Left, Top, Right, Bottom); }
	}
	public abstract class BrushInfo { }
	public class SolidColorBrushInfo : BrushInfo { public SolidColorBrushInfo(Color color) { Color = color; } public Color Color { get; private set; } }

	// Items and the control, as the core sees them.
	public interface IDiagramItem {
		DiagramItemController Controller { get; }
		double Angle { get; set; }
		System.Windows.Rect Bounds { get; set; }
		bool IsSelected { get; }
		DiagramItemStyleId ThemeStyleId { get; set; }
		FontStyle FontStyle { get; set; }
		double FontSize { get; set; }
		TextAlignmentKind TextAlignment { set; }
		VerticalAlignmentKind VerticalAlignment { set; }
	}
	public interface IDiagramShapeBase : IDiagramItem {
		string ContentBase { get; }
		ShapeDescriptionBase ShapeBase { get; }
		ShapeGeometry ShapeGeometry { get; set; }
		System.Windows.Rect EditorBounds { get; set; }
	}
	public interface IDiagramContainer : IDiagramShapeBase {
		ContainerShapeDescription Shape { get; set; }
		bool ShowHeader { get; set; }
		ThicknessInfo Padding { get; set; }
		ThicknessInfo HeaderPadding { get; set; }
		BrushInfo ContentBackground { get; set; }
	}
	public interface IDiagramConnector : IDiagramItem { ConnectorType Type { get; set; } }
	public interface IDiagramImage : IDiagramItem {
		WSize SourceImageSize { get; }
		object Image { get; set; }
		StretchMode StretchMode { get; set; }
		ImageFlipMode FlipMode { get; set; }
		ShapeGeometry PlaceholderGeometry { get; set; }
		void InvalidateVisual();
		void UpdateImage();
		byte[] GetImageAsByteArray();
		object CreateImage(System.IO.Stream stream);
	}
	public interface IDiagramControl {
		DiagramController Controller { get; }
		IEnumerable<IDiagramItem> SelectedItems { get; }
		IDiagramItem PrimarySelection { get; }
		double ZoomFactor { get; set; }
		double MinZoomFactor { get; }
		double MaxZoomFactor { get; }
		System.Windows.Size ViewportSize { get; }
		WSize PageSize { get; }
		bool ShowRulers { get; set; }
		bool ShowGrid { get; set; }
		bool ShowPageBreaks { get; set; }
		DiagramTool ActiveTool { get; set; }
		DiagramTool ConnectorTool { get; }
		DiagramTool PanTool { get; }
		DiagramTool RectangleTool { get; }
		DiagramTool EllipseTool { get; }
		DiagramTool RightTriangleTool { get; }
		DiagramTool HexagonTool { get; }
		IEnumerable<IDiagramItem> Items { get; }
		ThicknessInfo FitToDrawingMargin { get; }
		void DeleteItems(IEnumerable<IDiagramItem> items);
		object ShowOpenImageDialog();
		IDiagramImage AddImage();
		void MoveItems(IEnumerable<IDiagramItem> items, int step);
		void Export(DiagramExportFormat format);
	}

	public class DiagramTool {
		public DiagramTool(string toolId) { ToolId = toolId; }
		public string ToolId { get; private set; }
		public override string ToString() { return ToolId; }
	}
	public static class BasicShapes {
		public static readonly ShapeDescription Rectangle = new ShapeDescription("Rectangle"), Ellipse = new ShapeDescription("Ellipse"),
			RightTriangle = new ShapeDescription("RightTriangle"), Hexagon = new ShapeDescription("Hexagon");
	}
	public class ShapeTool : DiagramTool { public ShapeTool(ShapeDescription shape) : base(shape.Name + "Tool") { Shape = shape; } public ShapeDescription Shape { get; private set; } }
	public class ContainerTool : DiagramTool { public ContainerTool(ContainerShapeDescription shape) : base(shape.Name + "ContainerTool") { Shape = shape; } public ContainerShapeDescription Shape { get; private set; } }

	// Commands: each holds what it does to the control; the manager runs them.
	public abstract class DiagramCommandBase {
		protected DiagramCommandBase(string name) { Name = name; }
		public string Name { get; private set; }
		public override string ToString() { return Name; }
	}
	public class DiagramCommand : DiagramCommandBase {
		readonly Action<IDiagramControl> execute;
		readonly Func<IDiagramControl, bool> canExecute;
		public DiagramCommand(string name, Action<IDiagramControl> execute, Func<IDiagramControl, bool> canExecute = null) : base(name) { this.execute = execute; this.canExecute = canExecute; }
		internal bool CanExecute(IDiagramControl d) { return canExecute == null || canExecute(d); }
		internal void Execute(IDiagramControl d) { if(execute != null) execute(d); }
	}
	public class DiagramCommand<T> : DiagramCommandBase {
		readonly Action<IDiagramControl, T> execute;
		readonly Func<IDiagramControl, T, bool> canExecute;
		public DiagramCommand(string name, Action<IDiagramControl, T> execute, Func<IDiagramControl, T, bool> canExecute = null) : base(name) { this.execute = execute; this.canExecute = canExecute; }
		internal bool CanExecute(IDiagramControl d, T p) { return canExecute == null || canExecute(d, p); }
		internal void Execute(IDiagramControl d, T p) { execute(d, p); }
	}
	public static class DiagramCommandsBase {
		static bool Any(IDiagramControl d) { return d.SelectedItems.Any(); }
		static bool AnyImage(IDiagramControl d) { return d.SelectedItems.OfType<IDiagramImage>().Any(); }
		static DiagramCommand Plain(string name) { return new DiagramCommand(name, d => { }); }
		static DiagramCommand Tool(string name, Func<IDiagramControl, DiagramTool> tool) { return new DiagramCommand(name, d => d.ActiveTool = tool(d)); }
		static DiagramCommand<T> Each<TItem, T>(string name, Action<TItem, T> set) where TItem : class, IDiagramItem {
			return new DiagramCommand<T>(name, (d, p) => { foreach(var i in d.SelectedItems.OfType<TItem>().ToList()) set(i, p); }, (d, p) => d.SelectedItems.OfType<TItem>().Any());
		}
		// A style goes on (or, where the primary selection has it, off) for every selected item.
		static DiagramCommand ToggleFont(string name, FontStyle style) {
			return new DiagramCommand(name, d => { bool on = (d.PrimarySelection.FontStyle & style) == 0; foreach(var i in d.SelectedItems.ToList()) i.FontStyle = on ? i.FontStyle | style : i.FontStyle & ~style; }, Any);
		}
		static readonly double[] FontSizes = { 8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36, 48, 72 };
		static DiagramCommand StepFontSize(string name, bool up) {
			return new DiagramCommand(name, d => {
				foreach(var i in d.SelectedItems.ToList()) i.FontSize = up ? FontSizes.Where(s => s > i.FontSize).DefaultIfEmpty(i.FontSize).First() : FontSizes.Where(s => s < i.FontSize).DefaultIfEmpty(i.FontSize).Last();
			}, Any);
		}
		static DiagramCommand Order(string name, int step) { return new DiagramCommand(name, d => d.MoveItems(d.SelectedItems.ToList(), step), Any); }
		public static readonly DiagramCommand EmptyCommand = Plain("Empty");
		public static readonly DiagramCommand DeleteCommand = new DiagramCommand("Delete", d => d.DeleteItems(d.SelectedItems.ToList()), Any),
			NewFileCommand = new DiagramCommand("NewFile", d => d.DeleteItems(d.Items.ToList()));
		/// <summary>
		/// Undo, redo, open, save, save as, print preview, print, quick print and circular layout
		/// run an empty action with no can-run test here, so they always report they can run and
		/// change nothing, whereas in DevExpress they undo and redo edits, open and save diagram
		/// files, print and arrange the items.
		/// </summary>
		public static readonly DiagramCommand UndoCommand = Plain("Undo"), RedoCommand = Plain("Redo"), OpenFileCommand = Plain("OpenFile"),
			SaveFileCommand = Plain("SaveFile"), SaveFileAsCommand = Plain("SaveFileAs"), ShowPrintPreviewCommand = Plain("ShowPrintPreview"), PrintCommand = Plain("Print"),
			QuickPrintCommand = Plain("QuickPrint"), IncreaseFontSizeCommand = StepFontSize("IncreaseFontSize", true), DecreaseFontSizeCommand = StepFontSize("DecreaseFontSize", false),
			ToggleFontBoldCommand = ToggleFont("ToggleFontBold", FontStyle.Bold), ToggleFontItalicCommand = ToggleFont("ToggleFontItalic", FontStyle.Italic), ToggleFontUnderlineCommand = ToggleFont("ToggleFontUnderline", FontStyle.Underline),
			ToggleFontStrikethroughCommand = ToggleFont("ToggleFontStrikethrough", FontStyle.Strikeout), CircularLayoutCommand = Plain("CircularLayout"),
			ShowContainerHeaderCommand = new DiagramCommand("ShowContainerHeader", d => { foreach(var c in d.SelectedItems.OfType<IDiagramContainer>().ToList()) c.ShowHeader = !c.ShowHeader; }, d => d.SelectedItems.OfType<IDiagramContainer>().Any());
		// An image from the open-file dialog goes into the selected image items, or into a new image item of its size.
		public static readonly DiagramCommand LoadImageCommand = new DiagramCommand("LoadImage", d => {
			var image = d.ShowOpenImageDialog();
			if(image != null) foreach(var i in d.SelectedItems.OfType<IDiagramImage>().ToList()) i.Image = image;
		}, AnyImage);
		public static readonly DiagramCommand InsertImageCommand = new DiagramCommand("InsertImage", d => {
			var image = d.ShowOpenImageDialog();
			if(image == null) return;
			var item = d.AddImage();
			item.Image = image;
			DiagramImageExtensions.FitToImage(item);
		});
		public static readonly DiagramCommand ResetSelectedImagesCommand = new DiagramCommand("ResetSelectedImages", d => { foreach(var i in d.SelectedItems.OfType<IDiagramImage>().ToList()) i.Image = null; }, AnyImage);
		public static readonly DiagramCommand BringToFrontCommand = Order("BringToFront", int.MaxValue), SendToBackCommand = Order("SendToBack", -int.MaxValue),
			BringForwardCommand = Order("BringForward", 1), SendBackwardCommand = Order("SendBackward", -1);
		public static readonly DiagramCommand SelectPointerToolCommand = Tool("SelectPointerTool", d => DiagramController.DefaultTool), SelectConnectorToolCommand = Tool("SelectConnectorTool", d => d.ConnectorTool),
			SelectPanToolCommand = Tool("SelectPanTool", d => d.PanTool), SelectRectangleToolCommand = Tool("SelectRectangleTool", d => d.RectangleTool),
			SelectEllipseToolCommand = Tool("SelectEllipseTool", d => d.EllipseTool), SelectRightTriangleToolCommand = Tool("SelectRightTriangleTool", d => d.RightTriangleTool),
			SelectHexagonToolCommand = Tool("SelectHexagonTool", d => d.HexagonTool);
		// Zooms so that the page (or its width) fits the viewport.
		public static readonly DiagramCommand FitToPageCommand = new DiagramCommand("FitToPage", d => d.ZoomFactor = Math.Min(d.ViewportSize.Width / d.PageSize.Width, d.ViewportSize.Height / d.PageSize.Height)),
			FitToWidthCommand = new DiagramCommand("FitToWidth", d => d.ZoomFactor = d.ViewportSize.Width / d.PageSize.Width);
		// Zooms so that the items and the margin after them fit the viewport (the view shows the page from its origin).
		public static readonly DiagramCommand FitToDrawingCommand = new DiagramCommand("FitToDrawing", d => {
			double right = d.Items.Max(i => i.Bounds.Right), bottom = d.Items.Max(i => i.Bounds.Bottom);
			d.ZoomFactor = Math.Min(d.ViewportSize.Width / (right + d.FitToDrawingMargin.Right), d.ViewportSize.Height / (bottom + d.FitToDrawingMargin.Bottom));
		}, d => d.Items.Any());
		public static readonly DiagramCommand<double> RotateCommand = Each<IDiagramItem, double>("Rotate", (i, a) => i.Angle = ((i.Angle + a) % 360 + 360) % 360);
		public static readonly DiagramCommand<ImageFlipMode> FlipImageCommand = Each<IDiagramImage, ImageFlipMode>("FlipImage", (i, m) => i.FlipMode = (ImageFlipMode)((int)i.FlipMode ^ (int)m));
		public static readonly DiagramCommand<StretchMode> SetSelectedImagesStretchModeCommand = Each<IDiagramImage, StretchMode>("SetSelectedImagesStretchMode", (i, m) => i.StretchMode = m);
		public static readonly DiagramCommand<double> SetSelectedImagesScaleCommand = Each<IDiagramImage, double>("SetSelectedImagesScale",
			(i, s) => i.Bounds = new System.Windows.Rect(i.Bounds.Location, new WSize(i.SourceImageSize.Width * s, i.SourceImageSize.Height * s)));
		public static readonly DiagramCommand<ContainerShapeDescription> SetSelectedContainersShapeCommand = Each<IDiagramContainer, ContainerShapeDescription>("SetSelectedContainersShape", (c, s) => c.Shape = s);
		public static readonly DiagramCommand<ConnectorType> ChangeConnectorTypeCommand = Each<IDiagramConnector, ConnectorType>("ChangeConnectorType", (c, t) => c.Type = t);
		public static readonly DiagramCommand<VerticalAlignmentKind> SetVerticalAlignmentCommand = Each<IDiagramItem, VerticalAlignmentKind>("SetVerticalAlignment", (i, a) => i.VerticalAlignment = a);
		public static readonly DiagramCommand<TextAlignmentKind> SetHorizontalAlignmentCommand = Each<IDiagramItem, TextAlignmentKind>("SetHorizontalAlignment", (i, a) => i.TextAlignment = a);
		public static readonly DiagramCommand<DiagramExportFormat> ExportDiagramCommand = new DiagramCommand<DiagramExportFormat>("ExportDiagram", (d, f) => d.Export(f));
		/// <summary>
		/// Page setup does nothing here for either tab, whereas the library's command opens the
		/// page setup dialog on the given tab.
		/// </summary>
		public static readonly DiagramCommand<PageSetupTabs> SetPageParametersCommand = new DiagramCommand<PageSetupTabs>("SetPageParameters", (d, p) => { });
		public static readonly DiagramCommand<DiagramTool> UseToolCommand = new DiagramCommand<DiagramTool>("UseTool", (d, t) => d.ActiveTool = t);
		/// <summary>
		/// The tree and Sugiyama layouts ignore the direction and leave every item where it is,
		/// whereas the library arranges the items in that direction.
		/// </summary>
		public static readonly DiagramCommand<Direction> TreeLayoutCommand = new DiagramCommand<Direction>("TreeLayout", (d, p) => { }), SugiyamaLayoutCommand = new DiagramCommand<Direction>("SugiyamaLayout", (d, p) => { });
		/// <summary>
		/// The tip-over layouts leave the items unmoved here, whereas the library arranges them;
		/// the subordinate variant only checks that something is selected.
		/// </summary>
		public static readonly DiagramCommand<Layout.TipOverDirection> TipOverTreeLayoutCommand = new DiagramCommand<Layout.TipOverDirection>("TipOverTreeLayout", (d, p) => { }),
			TipOverTreeLayoutForSubordinatesCommand = new DiagramCommand<Layout.TipOverDirection>("TipOverTreeLayoutForSubordinates", (d, p) => { }, (d, p) => Any(d));
		/// <summary>
		/// This subordinate tree layout leaves the items unmoved whatever the direction, whereas
		/// the library lays out the subtree of the selection.
		/// </summary>
		public static readonly DiagramCommand<Layout.LayoutDirection> TreeLayoutForSubordinatesCommand = new DiagramCommand<Layout.LayoutDirection>("TreeLayoutForSubordinates", (d, p) => { }, (d, p) => Any(d));
	}

	// Themes: colours for the item styles and a font.
	public class DiagramItemBrush {
		public DiagramItemBrush(Color background, Color foreground, Color stroke) { Background = background; Foreground = foreground; Stroke = stroke; }
		public Color Background { get; private set; }
		public Color Foreground { get; private set; }
		public Color Stroke { get; private set; }
	}
	public class DiagramItemStyle {
		public DiagramItemStyle(DiagramItemBrush brush, double strokeThickness = 1) { Brush = brush; StrokeThickness = strokeThickness; }
		public DiagramItemBrush Brush { get; private set; }
		public double StrokeThickness { get; private set; }
	}
	public class DiagramItemStyleId {
		public DiagramItemStyleId(string id) { Id = id; }
		public string Id { get; private set; }
		public static readonly DiagramItemStyleId DefaultStyleId = new DiagramItemStyleId("Default");
		public override string ToString() { return Id; }
	}
	public class DiagramFontSettings {
		public DiagramFontSettings(string family, double size) { FontFamily = new FontFamily(family); FontSize = size; }
		public FontFamily FontFamily { get; private set; }
		public double FontSize { get; private set; }
	}
	public class DiagramTheme {
		public DiagramTheme(string name, DiagramFontSettings font, IList<DiagramItemStyle> variants, IList<DiagramItemStyle> connectors) {
			Name = name; FontSettings = font; VariantShapeStyles = variants; ConnectorStyles = connectors;
		}
		public string Name { get; private set; }
		public DiagramFontSettings FontSettings { get; private set; }
		public IList<DiagramItemStyle> VariantShapeStyles { get; private set; }
		public IList<DiagramItemStyle> ConnectorStyles { get; private set; }
		public override string ToString() { return Name; }
	}
	public static class DiagramThemes {
		static DiagramTheme Make(string name, string font, params Color[] c) {
			var styles = c.Select(x => new DiagramItemStyle(new DiagramItemBrush(x, Color.White, ControlPaint.Dark(x)))).ToList();
			return new DiagramTheme(name, new DiagramFontSettings(font, 12), styles, new[] { new DiagramItemStyle(new DiagramItemBrush(Color.White, Color.Black, Color.Black)) });
		}
		public static readonly DiagramTheme NoTheme = new DiagramTheme("NoTheme", new DiagramFontSettings("Segoe UI", 12), new DiagramItemStyle[0], new DiagramItemStyle[0]);
		public static readonly DiagramTheme Office = Make("Office", "Segoe UI", Color.FromArgb(91, 155, 213), Color.FromArgb(237, 125, 49), Color.FromArgb(165, 165, 165), Color.FromArgb(255, 192, 0));
		public static readonly DiagramTheme Linear = Make("Linear", "Tahoma", Color.FromArgb(68, 84, 106), Color.FromArgb(112, 173, 71), Color.FromArgb(38, 68, 120), Color.FromArgb(158, 72, 14));
	}
	static class ControlPaint { public static Color Dark(Color c) { return Color.FromArgb(c.A, c.R * 2 / 3, c.G * 2 / 3, c.B * 2 / 3); } }
}
namespace DevExpress.Diagram.Core.Themes {
	/// <summary>
	/// Only the Office and Linear themes are offered here, whereas the library registers further
	/// built-in themes.
	/// </summary>
	public static class ThemeRegistrator { public static IEnumerable<DiagramTheme> Themes { get { return new[] { DiagramThemes.Office, DiagramThemes.Linear }; } } }
}
namespace DevExpress.Diagram.Core.Shapes { static class DiagramNamespaceMarker { } }
namespace DevExpress.Diagram.Core.Layout {
	public enum LayoutDirection { TopToBottom, BottomToTop, LeftToRight, RightToLeft }
	public enum Alignment { Near, Center, Far }
	public enum SplitToConnectedComponentsMode { Vertical, Horizontal, OriginalPositionBased }
	public enum TreeConnectorsRouting { RightAngle, Polyline }
	public enum SugiyamaConnectorsRouting { Polyline, Orthogonal }
	public enum CircularLayoutOrder { Clockwise, Counterclockwise }
	public enum TipOverDirection { TopToBottom, LeftToRight, RightToLeft }
	public enum TipOverOffsetMode { AutoSize, Fixed }
}
namespace DevExpress.Diagram.Core.Localization {
	public enum DiagramControlStringId {
		Empty, InsertContainer, PropertyDescription_InsertContainer, ImageToolsBringToFrontContainer, ImageToolsBringToFrontContainerDescription,
		ImageToolsSendToBackContainer, ImageToolsSendToBackContainerDescription, ImageToolsRotate, ImageToolsRotateDescription,
		ShowGrid, ShowGridDescription, ShowRulers, ShowRulersDescription, ShowPageBreaks, StatusBarZoomEditor, FitToPage,
		DiagramCommand_Undo, DiagramCommand_UndoDescription, DiagramCommand_FitToPage, DiagramCommand_FitToPageDescription,
		DiagramCommand_SelectTool_PointerTool, DiagramCommand_SelectTool_PointerToolDescription,
	}
	public static class DiagramControlLocalizer {
		static readonly Dictionary<DiagramControlStringId, string> strings = new Dictionary<DiagramControlStringId, string> {
			{ DiagramControlStringId.Empty, "" }, { DiagramControlStringId.ShowGrid, "Grid" }, { DiagramControlStringId.ShowRulers, "Ruler" },
			{ DiagramControlStringId.ShowPageBreaks, "Page Breaks" }, { DiagramControlStringId.DiagramCommand_FitToPage, "Fit to Page" },
			{ DiagramControlStringId.DiagramCommand_Undo, "Undo" }, { DiagramControlStringId.DiagramCommand_SelectTool_PointerTool, "Pointer Tool" },
			{ DiagramControlStringId.ShowGridDescription, "Show the grid." }, { DiagramControlStringId.DiagramCommand_FitToPageDescription, "Zoom so the whole page fits." }, { DiagramControlStringId.ShowRulersDescription, "Show the rulers." },
		};
		/// <summary>
		/// An id without an entry in the small table above gives its enum name as text here,
		/// whereas the library supplies a caption for each id.
		/// </summary>
		public static string GetString(DiagramControlStringId id) { string s; return strings.TryGetValue(id, out s) ? s : id.ToString(); }
	}
	// Finds the caption and description string ids of a command by name.
	public class LocalizationHelper {
		public LocalizationHelper(string prefix, string commandString) {
			MenuCaptionStringId = Find(prefix + commandString);
			DescriptionStringId = Find(prefix + commandString + "Description");
		}
		static DiagramControlStringId Find(string name) { DiagramControlStringId id; return Enum.TryParse(name, out id) ? id : DiagramControlStringId.Empty; }
		public DiagramControlStringId MenuCaptionStringId { get; private set; }
		public DiagramControlStringId DescriptionStringId { get; private set; }
	}
}
namespace DevExpress.Diagram.Core.Commands { static class DiagramNamespaceMarker { } }
namespace DevExpress.Diagram.Core.Commands.Native { static class DiagramNamespaceMarker { } }
namespace DevExpress.Diagram.Core.Routing { static class DiagramNamespaceMarker { } }
namespace DevExpress.Diagram.Core.Print { static class DiagramNamespaceMarker { } }
namespace DevExpress.Xpf.Diagram { static class DiagramNamespaceMarker { } }
