// Stand-in for the diagram core library's controllers and helpers (DevExpress.Diagram.Core, .Native) that the
// diagram part (003) calls: the diagram and item controllers, the command manager, control actions on the
// selection, page sizes, zoom steps, ruler ticks, the event and adorner interfaces.
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using DevExpress.Diagram.Core.Native;
using WSize = System.Windows.Size;

namespace DevExpress.Diagram.Core {
	public class DiagramItemController {
		public const float ContainerMinSize = 20f;
		public DiagramItemController(IDiagramItem item) { Item = item; }
		public IDiagramItem Item { get; private set; }
	}
	public class DiagramContainerController : DiagramItemController {
		public DiagramContainerController(IDiagramContainer item) : base(item) { }
		public ContainerShapeDescription CoerceShape(ContainerShapeDescription shape) { return shape ?? StandardContainers.Plain; }
		public void UpdateShape(bool updateGeometry) { }
		public void OnPaddingChanged() { }
		public void OnShowHeaderChanged() { }
	}
	// Places the image inside the item by its stretch mode and flips it by its flip mode.
	public class DiagramImageController : DiagramItemController {
		public DiagramImageController(IDiagramImage item) : base(item) { }
		IDiagramImage Image { get { return (IDiagramImage)Item; } }
		public string Content { get { return null; } }
		public MemoryStream GetImageStream(object image) {
			var path = image as string;
			if(path != null && File.Exists(path)) using(var file = File.OpenRead(path)) return Copy(file);
			var stream = image as Stream;
			return stream == null ? null : Copy(stream);
		}
		static MemoryStream Copy(Stream stream) {
			var result = new MemoryStream();
			stream.CopyTo(result);
			result.Position = 0;
			return result;
		}
		public System.Windows.Rect GetImageBounds() {
			WSize src = Image.SourceImageSize, size = Image.Bounds.Size;
			if(src.IsEmpty || src.Width == 0 || src.Height == 0) return System.Windows.Rect.Empty;
			if(Image.StretchMode == StretchMode.Stretch || Image.StretchMode == StretchMode.Fill) return new System.Windows.Rect(size);
			double sx = size.Width / src.Width, sy = size.Height / src.Height;
			double s = Image.StretchMode == StretchMode.Uniform ? Math.Min(sx, sy) : Math.Max(sx, sy);
			return new System.Windows.Rect((size.Width - src.Width * s) / 2, (size.Height - src.Height * s) / 2, src.Width * s, src.Height * s);
		}
		public System.Windows.Media.Matrix GetImageTransform() {
			var m = System.Windows.Media.Matrix.Identity;
			var size = Image.Bounds.Size;
			bool h = Image.FlipMode == ImageFlipMode.Horizontal || Image.FlipMode == ImageFlipMode.Both, v = Image.FlipMode == ImageFlipMode.Vertical || Image.FlipMode == ImageFlipMode.Both;
			m.ScaleAt(h ? -1 : 1, v ? -1 : 1, size.Width / 2, size.Height / 2);
			return m;
		}
		public void OnImageChanged(object oldValue) { Image.UpdateImage(); }
		public void OnStretchChanged(StretchMode oldValue) { }
		public void OnAllowPlaceholderChanged() { }
	}
	public static class IDiagramItemExtensions {
		public static DiagramItemController Controller(this IDiagramItem item) { return item.Controller; }
		public static DiagramContainerController Controller(this IDiagramContainer item) { return (DiagramContainerController)item.Controller; }
		public static DiagramImageController Controller(this IDiagramImage item) { return (DiagramImageController)item.Controller; }
	}
	public static class DiagramImageExtensions {
		public static void FitToImage(IDiagramImage image) {
			if(!image.SourceImageSize.IsEmpty) image.Bounds = new System.Windows.Rect(image.Bounds.Location, image.SourceImageSize);
		}
	}
	public class DiagramController {
		public const string FileDialogFilter = "XML Files (*.xml)|*.xml|All Files (*.*)|*.*";
		public static readonly DiagramTool DefaultTool = new DiagramTool("PointerTool"), ConnectorTool = new DiagramTool("ConnectorTool"), PanTool = new DiagramTool("PanTool"),
			RectangleTool = new ShapeTool(BasicShapes.Rectangle), EllipseTool = new ShapeTool(BasicShapes.Ellipse),
			RightTriangleTool = new ShapeTool(BasicShapes.RightTriangle), HexagonTool = new ShapeTool(BasicShapes.Hexagon);
		public DiagramController(IDiagramControl diagram) { Diagram = diagram; Commands = new DiagramCommands(diagram); ZoomHelper = new ZoomHelper(); }
		public IDiagramControl Diagram { get; private set; }
		public DiagramCommands Commands { get; private set; }
		public ZoomHelper ZoomHelper { get; private set; }
		// Raised by every change hook, so the control can repaint and update its commands.
		public event EventHandler Changed;
		void OnChanged() { if(Changed != null) Changed(this, EventArgs.Empty); }
		public double CoerceZoom(double zoom) { return Math.Max(Diagram.MinZoomFactor, Math.Min(Diagram.MaxZoomFactor, zoom)); }
		public double CoerceMinZoom(double zoom) { return Math.Max(0.01, Math.Min(zoom, Diagram.MaxZoomFactor)); }
		public double CoerceMaxZoom(double zoom) { return Math.Max(zoom, Diagram.MinZoomFactor); }
		public DiagramTool CoerceTool(DiagramTool tool) { return tool ?? DefaultTool; }
		public StencilCollection CoerceSelectedStencils(StencilCollection stencils) { return stencils ?? new StencilCollection(); }
		public void InvalidateConnectors() { OnChanged(); }
		public void OnLineJumpPlacementChanged() { OnChanged(); }
		public void OnEnableProportionalResizingChanged(bool oldValue) { OnChanged(); }
		public void OnActiveToolChanged() { OnChanged(); }
		public void OnPageSizeChanged() { OnChanged(); }
		public void OnLandscapeChanged() { OnChanged(); }
		public void OnPaperKindChanged() { OnChanged(); }
		public void OnPageMarginChanged() { OnChanged(); }
		public void OnScrollMarginChanged() { OnChanged(); }
		public void OnFitToDrawingMarginChanged() { OnChanged(); }
		public void OnZoomFactorChanged() { OnChanged(); }
		public void OnMinZoomChanged() { OnChanged(); }
		public void OnMaxZoomChanged() { OnChanged(); }
		public void OnThemeChanged() { OnChanged(); }
		public void OnCanvasSizeModeChanged() { OnChanged(); }
	}
	public class BoundsSnapLine { }
	public class SizeSnapLine { }
	public class DiagramBinding { public DiagramBinding(string expression) { Expression = expression; } public string Expression { get; private set; } }
}
namespace DevExpress.Diagram.Core.Native {
	public delegate T LazyArg<T>();
	public interface ITransactionBase { }
	public interface IInputElement { }
	public class Subscription : IDisposable {
		Action unsubscribe;
		public Subscription(Action unsubscribe) { this.unsubscribe = unsubscribe; }
		public void Dispose() { if(unsubscribe != null) unsubscribe(); unsubscribe = null; }
	}
	public interface IDiagramCustomLoadImageEventArgs { IDiagramImage Item { get; } object ImageData { get; } object ImageSource { get; set; } ITransactionBase RootTransaction { get; } }
	public interface IDiagramDocumentLoadedEventArgs { Version Version { get; } }
	public interface IDiagramShowingEditorEventArgs { IDiagramItem Item { get; } bool Cancel { get; set; } }
	public interface IDiagramItemsChangedEventArgs { IDiagramItem Item { get; } ItemsChangedAction Action { get; } }
	public interface IDiagramCustomItemAdornersEventArgs { }
	public interface IDiagramCustomMouseMoveFeedbackEventArgs { }
	public interface IDiagramContainerShowHeaderChangedEventArgs { }
	public interface IDiagramHasChangesChangedInternalEventArgs { }
	public interface IDiagramCustomGetCollapseButtonStateEventArgs { }
	public interface IDiagramSubordinatesHidingEventArgs { }
	public interface IDiagramSubordinatesHiddenEventArgs { }
	public interface IDiagramSubordinatesShowingEventArgs { }
	public interface IDiagramSubordinatesShownEventArgs { }
	public interface IDiagramCustomGetSerializableItemPropertiesEventArgs { }
	public interface IDiagramCustomGetEditableItemPropertiesCacheKeyEventArgs { }
	public interface IDiagramCustomGetEditableItemPropertiesEventArgs { }
	public interface IDiagramEvents {
		Subscription SubscribeCustomLoadImage(Action<IDiagramCustomLoadImageEventArgs> handler);
		Subscription SubscribeDocumentLoaded(Action<IDiagramDocumentLoadedEventArgs> handler);
		Subscription SubscribeShowingEditor(Action<IDiagramShowingEditorEventArgs> handler);
		Subscription SubscribeItemsChanged(Action<IDiagramItemsChangedEventArgs> handler);
		Subscription SubscribeCustomItemAdorners(Action<IDiagramCustomItemAdornersEventArgs> handler);
		Subscription SubscribeCustomMouseMoveFeedback(Action<IDiagramCustomMouseMoveFeedbackEventArgs> handler);
		Subscription SubscribeContainerShowHeaderChanged(Action<IDiagramContainerShowHeaderChangedEventArgs> handler);
		Subscription SubscribeHasChangesChangedInternal(Action<IDiagramHasChangesChangedInternalEventArgs> handler);
		Subscription SubscribeCustomGetCollapseButtonState(Action<IDiagramCustomGetCollapseButtonStateEventArgs> handler);
		Subscription SubscribeSubordinatesHiding(Action<IDiagramSubordinatesHidingEventArgs> handler);
		Subscription SubscribeSubordinatesHidden(Action<IDiagramSubordinatesHiddenEventArgs> handler);
		Subscription SubscribeSubordinatesShowing(Action<IDiagramSubordinatesShowingEventArgs> handler);
		Subscription SubscribeSubordinatesShown(Action<IDiagramSubordinatesShownEventArgs> handler);
		Subscription SubscribeCustomGetSerializableItemProperties(Action<IDiagramCustomGetSerializableItemPropertiesEventArgs> handler);
		Subscription SubscribeCustomGetEditableItemPropertiesCacheKey(Action<IDiagramCustomGetEditableItemPropertiesCacheKeyEventArgs> handler);
		Subscription SubscribeCustomGetEditableItemProperties(Action<IDiagramCustomGetEditableItemPropertiesEventArgs> handler);
	}
	public interface IAdorner<T> { T Model { get; } }
	public interface IInplaceEditorAdorner {
		string SelectedText { get; set; }
		string Text { get; }
		bool CanUndo { get; }
		bool CanRedo { get; }
		void Undo(); void Redo(); void Cut(); void Copy(); void Paste(); void UpdateAppearance();
		event EventHandler TextChanged;
		event EventHandler LostFocus;
	}
	public interface IBindingIndicatorAdorner { bool IsMouseOver { get; set; } void Update(BindingIndicatorState state); }
	public interface IConnectorMovePointAdorner : IAdorner<IConnectorMovePointAdorner> { void Update(ShapeGeometry shape); }
	public interface ILayer {
		void Update(System.Windows.Point offset, System.Windows.Point location, WSize viewport, double zoomFactor);
		IEnumerable<IInputElement> FindInputElements(System.Windows.Point displayPoint);
	}
	public class BindingEditorViewModel {
		readonly DiagramBinding binding;
		public BindingEditorViewModel(DiagramBinding binding) { this.binding = binding; }
		public DiagramBinding GetBinding() { return binding; }
	}
	public static class TemplateDiagramDesigner {
		class EditBindingInputElement : IInputElement { }
		public static IInputElement CreateEditBindingInputElement(IDiagramItem item, Func<IDiagramItem, DiagramBinding> edit) { return new EditBindingInputElement(); }
		public static DiagramBinding GetContentBinding(IDiagramItem item) { return new DiagramBinding(string.Empty); }
		public static BindingEditorViewModel InitBindingEditorViewModel(IDiagramItem item) { return new BindingEditorViewModel(GetContentBinding(item)); }
	}
	public static class MathHelper { public static bool AreEqual(double a, double b, double epsilon) { return Math.Abs(a - b) < epsilon; } }
	public static class DiagramItemEditUnit {
		public const string ForegroundIdProperty = "ForegroundId", ForegroundProperty = "Foreground", BackgroundIdProperty = "BackgroundId",
			BackgroundProperty = "Background", StrokeIdProperty = "StrokeId", StrokeProperty = "Stroke";
	}
	// A named-value view of the diagram's settings (page size, canvas mode, theme ...).
	public class DiagramToolsModel {
		readonly Func<string, object> get;
		readonly Action<string, object> set;
		public DiagramToolsModel(Func<string, object> get, Action<string, object> set) { this.get = get; this.set = set; }
		public object this[string name] { get { return get(name); } set { set(name, value); } }
	}
	// Maps zoom factors to the integer steps of a zoom track bar: 100 steps per doubling, 0 at 100%.
	public class ZoomHelper {
		public int LinearizeZoomFactor(double zoomFactor) { return (int)Math.Round(Math.Log(zoomFactor, 2) * 100); }
		public double DelinearizeZoomFactor(int value) { return Math.Pow(2, value / 100d); }
	}
	public class DiagramCommands {
		readonly IDiagramControl diagram;
		public DiagramCommands(IDiagramControl diagram) { this.diagram = diagram; }
		public bool CanExecute(DiagramCommand command) { return command.CanExecute(diagram); }
		public bool CanExecute<T>(DiagramCommand<T> command, T parameter) { return command.CanExecute(diagram, parameter); }
		public void Execute(DiagramCommand command, object target = null) { if(CanExecute(command)) command.Execute(diagram); }
		public void Execute<T>(DiagramCommand<T> command, T parameter, object target = null) { if(CanExecute(command, parameter)) command.Execute(diagram, parameter); }
	}
	public static class DiagramControlExtensions {
		public static DiagramCommands Commands(this IDiagramControl diagram) { return diagram.Controller.Commands; }
		public static T GetFirstItemIfAllValuesEqual<T>(this IDiagramControl diagram, Func<T, T, bool> equals) where T : class { return DiagramControlActions.GetFirstItemIfAllValuesEqual(diagram, equals); }
	}
	public static class DiagramControlActions {
		public static T GetFirstItemIfAllValuesEqual<T>(IDiagramControl diagram, Func<T, T, bool> equals) where T : class {
			var items = diagram.SelectedItems.OfType<T>().ToList();
			return items.Count > 0 && items.All(x => equals(items[0], x)) ? items[0] : null;
		}
		public static bool IsValueAppliedForSelectedItems<T>(IDiagramControl diagram, Func<T, bool> applied) {
			var items = diagram.SelectedItems.OfType<T>().ToList();
			return items.Count > 0 && items.All(applied);
		}
		public static bool CanSetSelectedItemsParameter<T>(IDiagramControl diagram, Func<T, bool> canSet) { return diagram.SelectedItems.OfType<T>().Any(canSet); }
		public static bool IsScaleAppliedForSelectedImages(IDiagramControl diagram, double scale) {
			return IsValueAppliedForSelectedItems<IDiagramImage>(diagram, x => Math.Abs(x.Bounds.Width - x.SourceImageSize.Width * scale) < 0.5 && Math.Abs(x.Bounds.Height - x.SourceImageSize.Height * scale) < 0.5);
		}
		public static void SetSelectedContainersPadding(IDiagramControl diagram, double padding) { foreach(var c in diagram.SelectedItems.OfType<IDiagramContainer>().ToList()) c.Padding = new ThicknessInfo(padding); }
		public static void SetSelectedContainersHeaderPadding(IDiagramControl diagram, double padding) { foreach(var c in diagram.SelectedItems.OfType<IDiagramContainer>().ToList()) c.HeaderPadding = new ThicknessInfo(padding); }
		public static void SetSelectedItemsStyle(IDiagramControl diagram, DiagramItemStyleId style) { foreach(var i in diagram.SelectedItems.ToList()) i.ThemeStyleId = style; }
	}
	public class PaperSizeInfo {
		public PaperSizeInfo(double widthInches, double heightInches) { Width = widthInches; Height = heightInches; }
		public double Width { get; private set; }
		public double Height { get; private set; }
		public string InchesSizeString { get { return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.##}\" x {1:0.##}\"", Width, Height); } }
	}
	// Paper sizes in inches (portrait) and their size in 96-DPI pixels.
	public static class PaperSizeCalculator {
		public static readonly Dictionary<PaperKind, PaperSizeInfo> PaperSizeTable = new Dictionary<PaperKind, PaperSizeInfo> {
			{ PaperKind.Letter, new PaperSizeInfo(8.5, 11) }, { PaperKind.Tabloid, new PaperSizeInfo(11, 17) }, { PaperKind.Legal, new PaperSizeInfo(8.5, 14) },
			{ PaperKind.Statement, new PaperSizeInfo(5.5, 8.5) }, { PaperKind.Executive, new PaperSizeInfo(7.25, 10.5) }, { PaperKind.A3, new PaperSizeInfo(11.69, 16.54) },
			{ PaperKind.A4, new PaperSizeInfo(8.27, 11.69) }, { PaperKind.A5, new PaperSizeInfo(5.83, 8.27) }, { PaperKind.B4, new PaperSizeInfo(9.84, 13.9) },
			{ PaperKind.B5, new PaperSizeInfo(6.93, 9.84) },
		};
		public static WSize GetPixelSize(PaperKind kind) { var s = PaperSizeTable[kind]; return new WSize(Math.Round(s.Width * 96), Math.Round(s.Height * 96)); }
		public static PaperKind? CalculatePaperKind(WSize size) {
			foreach(var kind in PaperSizeTable.Keys) {
				var s = GetPixelSize(kind);
				if(Math.Abs(s.Width - size.Width) < 1 && Math.Abs(s.Height - size.Height) < 1) return kind;
			}
			return null;
		}
		// B4 and B5 are the ISO sizes, which are named so they are not taken for the JIS ones.
		public static string GetForcedKindsPrefix(PaperKind kind, string format) { return kind == PaperKind.B4 || kind == PaperKind.B5 ? string.Format(format, "(ISO)") : string.Empty; }
	}
	// Calls back for every ruler tick in view: majors (weight 1, labelled with their value), halves and tenths.
	public static class RulerRenderHelper {
		public static void DrawRuler(MeasureUnit unit, OrientationKind orientation, WSize size, double offset, double zoomFactor, Action<double, double> drawTick, Action<double, double> drawTickMark) {
			double length = orientation == OrientationKind.Horz ? size.Width : size.Height;
			double pixelsPerUnit = unit.PixelsPerUnit * zoomFactor;
			double step = 1;
			while(step * pixelsPerUnit < 50) step *= step.ToString().StartsWith("2") ? 2.5 : 2;
			double minor = step / 10;
			for(double v = Math.Floor(offset / unit.PixelsPerUnit / step) * step; ; v += minor) {
				double position = (v * unit.PixelsPerUnit - offset) * zoomFactor;
				if(position > length) break;
				if(position < 0) continue;
				double k = Math.Round(v / minor) % 10;
				if(k == 0) { drawTick(position, 1); drawTickMark(position, Math.Round(v / step) * step); }
				else drawTick(position, k == 5 ? 0.5 : 0.25);
			}
		}
	}
}
